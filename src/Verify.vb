Public Class Verify

    Private Sub Verify_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtLoggerIDShow.Text = GetInSetting.strLoggerID
        txtSNShow.Text = GetInSetting.strSerialNo
        txtPwd.Text = ""
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' On a mismatch the dialog stays open and ComEnable keeps its previous value.
        If strLoggerPwd = txtPwd.Text Then
            ComEnable = True
        Else
            MsgBox("Wrong Password")
            Exit Sub
        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ComEnable = False
        Me.Close()

    End Sub

    Private Sub txtPwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPwd.TextChanged

        Dim ikss As Integer
        Dim ykss As UInt16

        ikss = Me.txtPwd.TextLength
        ' Mid needs a start of at least 1, so empty text, as after the load clear, returns first.
        If ikss = 0 Then
            Exit Sub
        End If
        ' Start is the last position, so only the newest character is checked.
        ykss = Asc(Mid(txtPwd.Text, ikss, ikss))

        ' Accepted ASCII: underscore, 0-9, A-Z, a-z. Anything else only warns and stays in the
        ' text.
        If ykss = 95 Then

        Else

            If ykss >= 48 And ykss <= 57 Then

            Else

                If ykss >= 65 And ykss <= 90 Then

                Else

                    If ykss >= 97 And ykss <= 122 Then

                    Else

                        MsgBox("Password Error", MsgBoxStyle.Exclamation, "Warning")

                    End If

                End If

            End If

        End If

    End Sub
End Class
