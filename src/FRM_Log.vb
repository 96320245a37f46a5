''' <summary>
''' Shows a log form whose only action is closing itself when OK is clicked.
''' </summary>
Public Class FRM_Log
    Private Sub FRM_Log_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Me.Close()
    End Sub
End Class
