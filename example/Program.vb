''' <summary>
''' Does the host program's part: shows CfgSettings as a dialog and prints what the host reads
''' back from it when it closes.
''' </summary>
Module Program
    Sub Main()
        Using settings As New CfgSettings
            settings.ProductVersion_Renamed = "37.0"
            settings.ShowDialog()
            Console.WriteLine("OKButtonPressed: " & settings.OKButtonPressed)
            Console.WriteLine("CancelButtonPressed: " & settings.CancelButtonPressed)
            Console.WriteLine("HasProfilePathBeenChanged: " & settings.HasProfilePathBeenChanged)
            Console.WriteLine("HasTariffPathBeenChanged: " & settings.HasTariffPathBeenChanged)
            Console.WriteLine("HasDemandPathBeenChanged: " & settings.HasDemandPathBeenChanged)
        End Using
    End Sub
End Module
