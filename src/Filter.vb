''' <summary>
''' A dialog that lets the user pick one of three filters for downloaded records and hands the
''' choice back through shared members of Download: a sample-number range, a date-time range, or a
''' temperature range in a chosen unit. Load fills every box from Download, enables only the
''' sample-number controls, and only then sets Initialed. Every change handler checks that flag, so
''' the initial filling raises no validation. While the user edits, the TextChanged, Leave and
''' ValueChanged handlers strip or reject bad input and put back a default. btnSelect reads the
''' controls of the checked mode into Download, sets FilterEnable and closes.
''' </summary>
Public Class Filter

    ''' <summary>
    ''' Holds the range read from Download at load. A date-time edit that puts the end before the
    ''' start restores that side to these values, not to the last valid edit.
    ''' </summary>
    Dim FromDateTime As DateTime
    Dim ToDateTime As DateTime
    ''' <summary>
    ''' False until Load has filled the controls, and False again after closing. The change handlers
    ''' return early while it is False, so the fills done in Load neither validate nor pop up
    ''' messages.
    ''' </summary>
    Dim Initialed As Boolean = False

    ''' <summary>
    ''' Column maximum and minimum for the chosen unit. The Leave handlers silently put back the
    ''' column value when the upper box goes above MaxTemp or the lower box goes below MinTemp.
    ''' </summary>
    Dim MaxTemp As Single
    Dim MinTemp As Single

    ' filter output settings function =========================================================
    ' current support sampling number, temperature range, destination date and time ===========

    Private Sub Filter_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Initialed = False
    End Sub

    Private Sub Filter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialed is still False, so checking this button does not run its handler; Load
        ' therefore sets the sample-number enable pattern itself below.
        rbSampleNum.Checked = True
        txtSampleF.Text = Download.StPoint
        txtSampleT.Text = Download.EdPoint
        txtTempRangeU.Text = Download.MaxTemp
        txtTempRangeL.Text = Download.MinTemp
        MaxTemp = Download.MaxTemp
        MinTemp = Download.MinTemp
        ' The SelectedIndexChanged handler returns early here, so the temperature boxes keep
        ' Download's values instead of the column values.
        cbTempUnit.SelectedIndex = DownloadSetting.bTemperatureUnit
        FromDateTime = Download.DestinDT
        ToDateTime = Download.EndDateTime
        dtpDestinFromDate.Text = Format(FromDateTime, "yyyy-MM-dd")
        dtpDestinFromTime.Text = Format(FromDateTime, "HH:mm:ss")
        dtpDestinToDate.Text = Format(ToDateTime, "yyyy-MM-dd")
        dtpDestinToTime.Text = Format(ToDateTime, "HH:mm:ss")
        labSampleF.Enabled = True
        labSampleT.Enabled = True
        txtSampleF.Enabled = True
        txtSampleT.Enabled = True
        labDestinTF.Enabled = False
        labDestinTT.Enabled = False
        dtpDestinFromDate.Enabled = False
        dtpDestinFromTime.Enabled = False
        dtpDestinToDate.Enabled = False
        dtpDestinToTime.Enabled = False
        labTempU.Enabled = False
        labTempL.Enabled = False
        txtTempRangeU.Enabled = False
        txtTempRangeL.Enabled = False
        cbTempUnit.Enabled = False
        Initialed = True
    End Sub

    Private Sub btnCancle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancle.Click
        ' Cancel leaves FilterEnable untouched and reports mode 0.
        Download.FilterEvent = 0
        Me.Close()
    End Sub


    Private Sub rbSampleNum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSampleNum.CheckedChanged
        ' Enables only the sample-number group and disables the other two, so btnSelect reads the
        ' values of the mode the user can edit.
        If Initialed = True Then
            labSampleF.Enabled = True
            labSampleT.Enabled = True
            txtSampleF.Enabled = True
            txtSampleT.Enabled = True
            labDestinTF.Enabled = False
            labDestinTT.Enabled = False
            dtpDestinFromDate.Enabled = False
            dtpDestinFromTime.Enabled = False
            dtpDestinToDate.Enabled = False
            dtpDestinToTime.Enabled = False
            labTempU.Enabled = False
            labTempL.Enabled = False
            txtTempRangeU.Enabled = False
            txtTempRangeL.Enabled = False
            cbTempUnit.Enabled = False
        End If
    End Sub

    Private Sub rbDestinTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDestinTime.CheckedChanged
        If Initialed = True Then
            labSampleF.Enabled = False
            labSampleT.Enabled = False
            txtSampleF.Enabled = False
            txtSampleT.Enabled = False
            labDestinTF.Enabled = True
            labDestinTT.Enabled = True
            dtpDestinFromDate.Enabled = True
            dtpDestinFromTime.Enabled = True
            dtpDestinToDate.Enabled = True
            dtpDestinToTime.Enabled = True
            labTempU.Enabled = False
            labTempL.Enabled = False
            txtTempRangeU.Enabled = False
            txtTempRangeL.Enabled = False
            cbTempUnit.Enabled = False
        End If
    End Sub

    Private Sub rbTempRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTempRange.CheckedChanged
        If Initialed = True Then
            labSampleF.Enabled = False
            labSampleT.Enabled = False
            txtSampleF.Enabled = False
            txtSampleT.Enabled = False
            labDestinTF.Enabled = False
            labDestinTT.Enabled = False
            dtpDestinFromDate.Enabled = False
            dtpDestinFromTime.Enabled = False
            dtpDestinToDate.Enabled = False
            dtpDestinToTime.Enabled = False
            labTempU.Enabled = True
            labTempL.Enabled = True
            txtTempRangeU.Enabled = True
            txtTempRangeL.Enabled = True
            cbTempUnit.Enabled = True
        End If
    End Sub

    Private Sub txtSampleT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSampleT.Leave
        ' On leaving, a box that the user or the stripping emptied is refilled with Download's end
        ' point.
        TextChkNum(txtSampleT.Text)
        If txtSampleT.Text.Length = 0 Then
            txtSampleT.Text = Download.EdPoint
        End If
    End Sub

    Private Sub txtSampleT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSampleT.TextChanged
        ' Typing is checked live. TextChkNum strips non-digits, and a number that is 0 or above
        ' TotalPoint is replaced with Download.EdPoint; for example, with TotalPoint 500, typing
        ' 600 shows a message and restores the end point.
        If Initialed = False Then Return
        If txtSampleT.Text.Length = 0 Then Return
        TextChkNum(txtSampleT.Text)
        ' Stripping can leave nothing (for example "a" becomes empty), and CInt would fail on
        ' empty text, so the handler returns.
        If txtSampleT.Text.Length = 0 Then Return
        If CInt(txtSampleT.Text) = 0 Then
            MsgBox("Sample number cannot be zero")
            txtSampleT.Text = Download.EdPoint
        ElseIf CInt(txtSampleT.Text) > TotalPoint Then
            MsgBox("Please input correct sampling range")
            txtSampleT.Text = Download.EdPoint
        End If
    End Sub


    ''' <summary>
    ''' Same as the end box, but the start box is refilled with Download.StPoint.
    ''' </summary>
    Private Sub txtSampleF_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSampleF.Leave
        TextChkNum(txtSampleF.Text)
        If txtSampleF.Text.Length = 0 Then
            txtSampleF.Text = Download.StPoint
        End If
    End Sub

    Private Sub txtSampleF_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSampleF.TextChanged
        If Initialed = False Then Return
        If txtSampleF.Text.Length = 0 Then Return
        TextChkNum(txtSampleF.Text)
        If txtSampleF.Text.Length = 0 Then Return
        If CInt(txtSampleF.Text) = 0 Then
            MsgBox("Sample number cannot be zero")
            txtSampleF.Text = Download.StPoint
        ElseIf CInt(txtSampleF.Text) > TotalPoint Then
            MsgBox("Please input correct sampling range")
            txtSampleF.Text = Download.StPoint
        End If
    End Sub


    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' The checked radio button picks the mode put in Download.FilterEvent: 1 for a sample
        ' range, 2 for a date-time range, 3 for a temperature range, 0 for none.
        If rbSampleNum.Checked = True Then
            Download.FilterEvent = 1
            Dim errF As Boolean = TextChkNum(txtSampleF.Text)
            Dim errT As Boolean = TextChkNum(txtSampleT.Text)
            ' Returning here skips FilterEnable and Close, so the dialog stays open for
            ' correction.
            If errF = True Or errT = True Then
                MsgBox("Please input correct temperature range")
                Return
            End If
            If txtSampleF.Text.Length = 0 Or txtSampleT.Text.Length = 0 Then
                MsgBox("Please input correct temperature range")
                Return
            End If
            ' Both bounds must lie in 1..TotalPoint, with start not after end. For example, with
            ' TotalPoint 500, 10 to 20 passes, while 20 to 10 and 0 to 5 fail.
            If CInt(txtSampleF.Text) = 0 Or CInt(txtSampleF.Text) > CInt(txtSampleT.Text) Or CInt(txtSampleF.Text) > TotalPoint Then
                MsgBox("Please input correct temperature range")
                Return
            End If
            If CInt(txtSampleT.Text) = 0 Or CInt(txtSampleT.Text) < CInt(txtSampleF.Text) Or CInt(txtSampleT.Text) > TotalPoint Then
                MsgBox("Please input correct temperature range")
                Return
            End If
            Download.iFilterSt = CInt(txtSampleF.Text)
            Download.iFilterEd = CInt(txtSampleT.Text)
        ElseIf rbDestinTime.Checked = True Then
            Download.FilterEvent = 2
            ' Each bound joins the date part of the date picker with the time part of the time
            ' picker, then parses the result back with CDate, so the date held by the time picker
            ' plays no part.
            Download.dtFilterSt = CDate(Format(dtpDestinFromDate.Value, "yyyy-MM-dd") + Format(dtpDestinFromTime.Value, " HH:mm:ss"))
            Download.dtFilterEd = CDate(Format(dtpDestinToDate.Value, "yyyy-MM-dd") + Format(dtpDestinToTime.Value, " HH:mm:ss"))
        ElseIf rbTempRange.Checked = True Then
            If txtTempRangeU.Text.Length = 0 Or txtTempRangeL.Text.Length = 0 Then
                MsgBox("Please give correct temperature value")
                Return
            End If
            Download.FilterEvent = 3
            If txtTempRangeU.Text = Nothing Or txtTempRangeL.Text = Nothing Then
                MsgBox("Please give correct temperature value")
                Return
            End If
            ' A lower bound above the upper one is reset to Download.MinTemp, the value at load,
            ' rather than to the column minimum that ResetTemp would give.
            If CSng(txtTempRangeL.Text) > CSng(txtTempRangeU.Text) Then
                MsgBox("Please input correct temperature range")
                txtTempRangeL.Text = Download.MinTemp
                Return
            End If
            Download.sigFilterUp = CSng(txtTempRangeU.Text)
            Download.sigFilterLow = CSng(txtTempRangeL.Text)
            ' The unit index is stored with the bounds because the bounds are in that unit.
            Download.iFilterTempUnit = cbTempUnit.SelectedIndex
        Else
            Download.FilterEvent = 0
        End If
        ' Only a completed selection sets FilterEnable and closes the form.
        Download.FilterEnable = True
        Close()
    End Sub

    ''' <summary>
    ''' Replaces both bounds with the whole-table Max and Min of the column for the new unit (an
    ''' empty filter covers all rows). MaxTemp and MinTemp then limit later edits in that unit. With
    ''' "0.#", 23.46 shows as "23.5" and 0.5 as "0.5".
    ''' </summary>
    Private Sub cbTempUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTempUnit.SelectedIndexChanged
        If Initialed = False Then Return
        Dim SelectFunctionU As String = ""
        Dim SelectFunctionL As String = ""
        If cbTempUnit.SelectedIndex = 0 Then
            SelectFunctionU = "Max(C)"
            SelectFunctionL = "Min(C)"
        ElseIf cbTempUnit.SelectedIndex = 1 Then
            SelectFunctionU = "Max(F)"
            SelectFunctionL = "Min(F)"
        ElseIf cbTempUnit.SelectedIndex = 2 Then
            SelectFunctionU = "Max(K)"
            SelectFunctionL = "Min(K)"
        End If
        ' Setting Text raises TextChanged, where TextErrorChk checks the "0.#" result again.
        txtTempRangeU.Text = Format(MainDataSet.DataTable1.Compute(SelectFunctionU, ""), "0.#")
        txtTempRangeL.Text = Format(MainDataSet.DataTable1.Compute(SelectFunctionL, ""), "0.#")
        MaxTemp = CSng(MainDataSet.DataTable1.Compute(SelectFunctionU, ""))
        MinTemp = CSng(MainDataSet.DataTable1.Compute(SelectFunctionL, ""))
    End Sub

    Private Sub txtTempRangeU_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTempRangeU.Leave
        ' The result is ignored here; the call matters only for empty text, which it sets to
        ' Nothing.
        TextErrorChk(txtTempRangeU.Text)
        ' A lone "-" is no number either, so it is put back like an empty box.
        If txtTempRangeU.Text.Length = 0 OrElse Not IsNumeric(txtTempRangeU.Text) Then
            ResetTemp(0)
            Return
        End If
        ' A range with the lower bound above the upper one is reset with a message, while an upper
        ' bound above the column maximum is pulled back silently. For example, with MaxTemp 30.2,
        ' typing 35 becomes 30.2 on leaving.
        If CSng(txtTempRangeL.Text) > CSng(txtTempRangeU.Text) Then
            MsgBox("Please input correct temperature range")
            ResetTemp(0)
        ElseIf CSng(txtTempRangeU.Text) > MaxTemp Then
            ResetTemp(0)
        End If
    End Sub

    Private Sub txtTempRangeU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTempRangeU.TextChanged
        If Initialed = False Then Return
        If txtTempRangeU.Text.Length = 0 Then Return
        ' TextErrorChk flags input such as "23.45" (two decimals) or "12345" (five digits), and
        ' the box goes straight back to the column maximum for the current unit.
        Dim err As Boolean = TextErrorChk(txtTempRangeU.Text)
        If err = True Then
            MsgBox("Please input correct temperature value")
            ResetTemp(0)
        End If
    End Sub

    Private Sub txtTempRangeL_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTempRangeL.Leave
        TextErrorChk(txtTempRangeL.Text)
        If txtTempRangeL.Text.Length = 0 OrElse Not IsNumeric(txtTempRangeL.Text) Then
            ResetTemp(1)
            Return
        End If
        ' Mirrors the upper check: a lower bound below MinTemp is raised silently to the column
        ' minimum.
        If CSng(txtTempRangeL.Text) > CSng(txtTempRangeU.Text) Then
            MsgBox("Please input correct temperature range")
            ResetTemp(1)
        ElseIf CSng(txtTempRangeL.Text) < MinTemp Then
            ResetTemp(1)
        End If
    End Sub

    Private Sub txtTempRangeL_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTempRangeL.TextChanged
        If Initialed = False Then Return
        If txtTempRangeL.Text.Length = 0 Then Return
        Dim err As Boolean = TextErrorChk(txtTempRangeL.Text)
        If err = True Then
            MsgBox("Please input correct temperature value")
            ResetTemp(1)
        End If
    End Sub

    Private Sub dtpDestinFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDestinFromDate.ValueChanged
        If Initialed = False Then Return
        ' The Text of both pickers is joined into one date-time per side. If the end comes before
        ' the start, the From side is put back to FromDateTime. Setting Text raises the handlers
        ' again, and they then see the restored range.
        Dim FromDT As DateTime = CDate(dtpDestinFromDate.Text + " " + dtpDestinFromTime.Text)
        Dim ToDT As DateTime = CDate(dtpDestinToDate.Text + " " + dtpDestinToTime.Text)
        If ToDT < FromDT Then
            dtpDestinFromDate.Text = Format(FromDateTime, "yyyy-MM-dd")
            dtpDestinFromTime.Text = Format(FromDateTime, "HH:mm:ss")
            MsgBox("Please input correct time range")
        End If
    End Sub

    Private Sub dtpDestinFromTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDestinFromTime.ValueChanged
        If Initialed = False Then Return
        Dim FromDT As DateTime = CDate(dtpDestinFromDate.Text + " " + dtpDestinFromTime.Text)
        Dim ToDT As DateTime = CDate(dtpDestinToDate.Text + " " + dtpDestinToTime.Text)
        If ToDT < FromDT Then
            MsgBox("Please input correct time range")
            dtpDestinFromDate.Text = Format(FromDateTime, "yyyy-MM-dd")
            dtpDestinFromTime.Text = Format(FromDateTime, "HH:mm:ss")
        End If
    End Sub

    ''' <summary>
    ''' Here the To side is the one restored, to ToDateTime.
    ''' </summary>
    Private Sub dtpDestinToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDestinToDate.ValueChanged
        If Initialed = False Then Return
        Dim FromDT As DateTime = CDate(dtpDestinFromDate.Text + " " + dtpDestinFromTime.Text)
        Dim ToDT As DateTime = CDate(dtpDestinToDate.Text + " " + dtpDestinToTime.Text)
        If ToDT < FromDT Then
            MsgBox("Please input correct time range")
            dtpDestinToDate.Text = Format(ToDateTime, "yyyy-MM-dd")
            dtpDestinToTime.Text = Format(ToDateTime, "HH:mm:ss")
        End If
    End Sub

    Private Sub dtpDestinToTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDestinToTime.ValueChanged
        If Initialed = False Then Return
        Dim FromDT As DateTime = CDate(dtpDestinFromDate.Text + " " + dtpDestinFromTime.Text)
        Dim ToDT As DateTime = CDate(dtpDestinToDate.Text + " " + dtpDestinToTime.Text)
        If ToDT < FromDT Then
            MsgBox("Please input correct time range")
            dtpDestinToDate.Text = Format(ToDateTime, "yyyy-MM-dd")
            dtpDestinToTime.Text = Format(ToDateTime, "HH:mm:ss")
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the text is not an accepted temperature. Rejected are empty text (set to
    ''' Nothing), any character other than digits, a leading "-" and ".", more than one ".", a "."
    ''' followed by two or more characters, and more than four digits. "-12.5" and "23." pass;
    ''' "23.45", "1.2.3", "12345" and "." fail. Other than empty text, the text is left unchanged.
    ''' </summary>
    Public Function TextErrorChk(ByRef text As String) As Boolean
        If text.Length = 0 Then
            text = Nothing
            Return True
        End If
        Dim Err As Integer = 0
        Dim ErrN As Integer = 0
        Dim ErrP As Integer = 0
        Dim ErrP2 As Integer = 0
        Dim chtaction As Boolean = False
        Dim cht As UShort = 0
        For i As Integer = 1 To text.Length
            ' Asc reads only the first character of the Mid result, so each pass examines
            ' character i.
            cht = Asc(Mid(text, i, i))
            If (cht >= 48 And cht <= 57) = False Then
                If i = 1 Then
                    ' At the first position only "-" is allowed besides digits; a leading "."
                    ' counts both as an error and as a point.
                    If cht <> 45 Then Err = Err + 1
                    If cht = 46 Then ErrP = ErrP + 1
                Else
                    If cht <> 46 Then Err = Err + 1
                    If cht = 46 Then ErrP = ErrP + 1
                End If
            Else
                ErrN = ErrN + 1
            End If
        Next
        If ErrP = 1 Then
            Dim PotPos As Integer = 0
            For i As Integer = 1 To text.Length
                cht = Asc(Mid(text, i, i))
                If cht = 46 Then PotPos = i
            Next
            ' The point may only be last or second to last, which allows at most one decimal
            ' digit. In "23.5" the point is at 3 of 4 and passes; in "23.45" it is at 3 of 5 and
            ' fails.
            If PotPos <> text.Length AndAlso PotPos <> text.Length - 1 Then
                chtaction = True
            End If
            If text.Length = 1 And PotPos = 1 Then chtaction = True
        ElseIf ErrP <> 0 Then
            chtaction = True
        End If
        If Err <> 0 Then chtaction = True
        ' Digits are counted across the whole text, so "1234.5", with five digits, fails as well.
        If ErrN > 4 Then
            chtaction = True
        End If

        Return chtaction
    End Function

    ''' <summary>
    ''' Returns True when the text holds any character other than a digit, and True for empty text.
    ''' Such a character is taken out, so a sample number keeps digits alone. The text is passed
    ''' ByRef, so a rewritten value is written back to the caller's property and raises its
    ''' TextChanged again.
    ''' </summary>
    Public Function TextChkNum(ByRef text As String) As Boolean
        If text.Length = 0 Then
            text = Nothing
            Return True
        End If
        Dim SourceText = text
        Dim chtaction As Boolean = False
        Dim cht As UShort = 0
        ' Each character outside "0" to "9" sets the returned flag, so a digits-only text returns
        ' False and comes back unchanged.
        For i As Integer = 1 To text.Length
            cht = Asc(Mid(text, i, i))
            If (cht >= 48 And cht <= 57) = False Then
                chtaction = True
                SourceText = text.Remove(i - 1, 1)
            End If
        Next
        text = SourceText
        Return chtaction
    End Function

    ''' <summary>
    ''' Like TextChkNum, but "." is kept too, and empty text returns True and is left unchanged.
    ''' </summary>
    Public Function TextFloatNum(ByRef text As String) As Boolean
        If text.Length = 0 Then Return True
        Dim SourceText = text
        Dim chtaction As Boolean = False
        Dim cht As UShort = 0
        For i As Integer = 1 To text.Length
            cht = Asc(Mid(text, i, i))
            If (cht >= 48 And cht <= 57) = False Then
                ' A "." is accepted without being counted, so several points pass here, unlike in
                ' TextErrorChk.
                If cht <> 46 Then
                    chtaction = True
                    SourceText = text.Remove(i - 1, 1)
                End If
            End If
        Next
        text = SourceText
        Return chtaction
    End Function

    ''' <summary>
    ''' SelectHL 0 puts the upper box back to the column maximum and 1 puts the lower box back to
    ''' the column minimum, both in the unit now chosen in cbTempUnit; any other value changes
    ''' nothing. Indexes 0, 1 and 2 pick columns C, F and K. Unlike cbTempUnit_SelectedIndexChanged,
    ''' it leaves MaxTemp and MinTemp as they are.
    ''' </summary>
    Public Sub ResetTemp(ByVal SelectHL As Integer)
        If SelectHL = 0 Then
            Dim SelectFunctionU As String = ""
            If cbTempUnit.SelectedIndex = 0 Then
                SelectFunctionU = "Max(C)"
            ElseIf cbTempUnit.SelectedIndex = 1 Then
                SelectFunctionU = "Max(F)"
            ElseIf cbTempUnit.SelectedIndex = 2 Then
                SelectFunctionU = "Max(K)"
            End If
            ' Compute with an empty filter aggregates every row of DataTable1, and setting Text
            ' raises TextChanged, which validates the formatted value once more.
            txtTempRangeU.Text = Format(MainDataSet.DataTable1.Compute(SelectFunctionU, ""), "0.#")
        ElseIf SelectHL = 1 Then
            Dim SelectFunctionL As String = ""
            If cbTempUnit.SelectedIndex = 0 Then
                SelectFunctionL = "Min(C)"
            ElseIf cbTempUnit.SelectedIndex = 1 Then
                SelectFunctionL = "Min(F)"
            ElseIf cbTempUnit.SelectedIndex = 2 Then
                SelectFunctionL = "Min(K)"
            End If
            txtTempRangeL.Text = Format(MainDataSet.DataTable1.Compute(SelectFunctionL, ""), "0.#")
        End If
    End Sub
End Class
