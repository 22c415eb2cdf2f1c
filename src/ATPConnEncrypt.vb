Option Strict Off
Option Explicit On
''' <summary>
''' Shifts each character code of a string up (Encrypt) or down (Decrypt) by the same amount, so
''' Decrypt restores Encrypt's output whenever no code was capped at 255. The amount at each
''' position is the shift-table entry chosen by position mod 16, plus a count that falls by one per
''' character from the string length. The constructor runs Class_Initialize, and Finalize runs
''' Class_Terminate.
''' </summary>
Friend Class ATPConnEncrypt
	
    Private intBuffer(15) As Short
    Private tmpObjID As String
    Public Function Decrypt(ByVal Encrypted As String) As String
        Dim intKey(15) As Short
        Dim intIndex As Short
        Dim intShift(15) As Short
        Dim strDecrypted As String

        Try
            strDecrypted = ""
            For intIndex = 0 To Len(Encrypted) - 1
                intKey(intIndex Mod 16) = Asc(Mid(Encrypted, intIndex + 1, 1))
                ' The length term falls from the full length because strDecrypted grows by one
                ' each pass, matching what Encrypt added; a negative code makes Chr throw, which
                ' is caught below.
                intKey(intIndex Mod 16) = intKey(intIndex Mod 16) - intShift(intIndex Mod 16) - (Len(Encrypted) - Len(strDecrypted))
                strDecrypted = strDecrypted & Chr(intKey(intIndex Mod 16))
            Next intIndex
            Decrypt = strDecrypted
        Catch ex As Exception
            Decrypt = ""
        End Try
    End Function

    Public Function Encrypt(ByVal PlainText As String) As String
        Dim intKey(15) As Short
        Dim intIndex As Short
        Dim intShift(15) As Short
        Dim strEncrypted As String

        strEncrypted = ""
        For intIndex = 0 To Len(PlainText) - 1
            intKey(intIndex Mod 16) = Asc(Mid(PlainText, intIndex + 1, 1))
            ' For "AB", 'A' gets its shift entry plus 2 and 'B' its entry plus 1.
            intKey(intIndex Mod 16) = intKey(intIndex Mod 16) + intShift(intIndex Mod 16) + (Len(PlainText) - Len(strEncrypted))
            ' Capping keeps the code within Chr's range.
            If intKey(intIndex Mod 16) > 255 Then
                intKey(intIndex Mod 16) = 255
            End If
            strEncrypted = strEncrypted & Chr(intKey(intIndex Mod 16))
        Next intIndex
        Encrypt = strEncrypted
    End Function

    Private Sub Class_Initialize()
        'key values to be supplied
        intBuffer(0) = 0
        intBuffer(1) = 0
        intBuffer(2) = 0
        intBuffer(3) = 0
        intBuffer(4) = 0
        intBuffer(5) = 0
        intBuffer(6) = 0
        intBuffer(7) = 0
        intBuffer(8) = 0
        intBuffer(9) = 0
        intBuffer(10) = 0
        intBuffer(11) = 0
        intBuffer(12) = 0
        intBuffer(13) = 0
        intBuffer(14) = 0
        intBuffer(15) = 0
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize()
    End Sub

    Private Sub Class_Terminate()
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate()
        MyBase.Finalize()
    End Sub
End Class
