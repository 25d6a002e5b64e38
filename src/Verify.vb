''' <summary>
''' Gates communication behind a password: load shows the logger ID and serial number from
''' GetInSetting, and OK sets the shared ComEnable flag to True only when the typed text equals
''' strLoggerPwd.
''' </summary>
Public Class Verify

    Private Sub Verify_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtLoggerIDShow.Text = GetInSetting.strLoggerID
        txtSNShow.Text = GetInSetting.strSerialNo
        txtPwd.Text = ""
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        If strLoggerPwd = txtPwd.Text Then
            ComEnable = True
        Else
            MsgBox("Wrong Password")
            ' A wrong entry leaves the form open and ComEnable unchanged.
            Exit Sub
        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel always clears ComEnable, even if OK set it earlier.
        ComEnable = False
        Me.Close()

    End Sub

    Private Sub txtPwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPwd.TextChanged

        Dim iPwdLen As Integer
        Dim usChar As UInt16

        iPwdLen = Me.txtPwd.TextLength
        ' Empty text is skipped because Asc fails on an empty string.
        If iPwdLen = 0 Then
            Exit Sub
        End If
        ' Mid from the last position yields only the final character: "ab1" gives "1", Asc 49.
        usChar = Asc(Mid(txtPwd.Text, iPwdLen, iPwdLen))

        ' Accepted ASCII: underscore, 0-9, A-Z, a-z. Anything else only warns and stays in the
        ' text.
        If usChar = 95 Then

        Else

            If usChar >= 48 And usChar <= 57 Then

            Else

                If usChar >= 65 And usChar <= 90 Then

                Else

                    If usChar >= 97 And usChar <= 122 Then

                    Else

                        MsgBox("Password Error", MsgBoxStyle.Exclamation, "Warning")

                    End If

                End If

            End If

        End If

    End Sub
End Class
