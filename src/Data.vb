''' <summary>
''' Images load from resources looked up by this type's name.
''' </summary>
Public Class Data
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

End Class
