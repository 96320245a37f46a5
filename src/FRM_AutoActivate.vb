Public Class FRM_AutoActivate

    Private Sub BTN_Cancel_Click()

        TXT_AFTSiteKey.Text = ""
        Me.Hide()

    End Sub

    Private Sub BTN_OK_Click()

        If Len(TXT_AFTSiteKey) < 26 Then
            MsgBox("SiteKey must be 26 charcters")
        Else
            Me.Hide()
        End If

    End Sub

    Private Sub FRM_AutoActivate_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click

        ' Keys of 26 or more characters pass; a shorter one keeps the dialog open.
        If Len(TXT_AFTSiteKey.Text) < 26 Then
            MsgBox("SiteKey must be 26 charcters")
        Else
            Me.Close()
        End If

    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click

        ' The cleared key tells the caller the user cancelled; Close only hides a dialog, so it can
        ' be read.
        TXT_AFTSiteKey.Text = ""
        Me.Close()

    End Sub
End Class
