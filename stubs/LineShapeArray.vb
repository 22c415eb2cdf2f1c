' Stand-in for the Visual Basic Power Packs' LineShapeArray, which cannot be had here. It draws
' nothing: it holds just what CfgSettings.Designer.vb calls, the constructor and ISupportInitialize.
Friend Class LineShapeArray
    Inherits System.ComponentModel.Component
    Implements System.ComponentModel.ISupportInitialize

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        container.Add(Me)
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
End Class
