' STAND-IN for AxCommonDialog, the .NET wrapper of the common-dialog ActiveX control, which can't
' be had here (there is no COM). It holds only the members that part 007's form uses, and ShowOpen
' does the real work through a Windows Forms OpenFileDialog. As with the control, Cancel raises
' error 32755 when CancelError is set.
Public Class AxCommonDialog
    Inherits Control
    Implements System.ComponentModel.ISupportInitialize

    Private Const CancelErrorNumber As Integer = 32755

    Public Property OcxState As AxHost.State
    Public Property DialogTitle As String = ""
    Public Property Filter As String = ""
    Public Property CancelError As Boolean
    Public Property FileName As String = ""

    Public Sub ShowOpen()
        Using dialog As New OpenFileDialog()
            dialog.Title = DialogTitle
            dialog.Filter = Filter
            dialog.FileName = FileName
            If dialog.ShowDialog() = DialogResult.OK Then
                FileName = dialog.FileName
            ElseIf CancelError Then
                Err.Raise(CancelErrorNumber, "CommonDialog", "Cancel was selected.")
            End If
        End Using
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
End Class
