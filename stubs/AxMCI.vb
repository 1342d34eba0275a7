' Stand-in for the MCI multimedia ActiveX control (AxMCI.AxMMControl). WinMB only opens and
' closes the wave device through it; Linux has nothing to open, so it keeps what it is told.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxMCI
    Public Class AxMMControl
        Inherits Control
        Implements ISupportInitialize

        Public Property Notify As Boolean
        Public Property Wait As Boolean
        Public Property Shareable As Boolean
        Public Property DeviceType As String
        Public Property Command As String
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
