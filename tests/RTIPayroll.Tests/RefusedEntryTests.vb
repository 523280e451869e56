''' <summary>
''' A dialog that refuses its entry says why and stays open; OK on the corrected entry returns it.
''' </summary>
Public Class RefusedEntryTests

    ''' <summary>
    ''' Runs Show; Refuse fills the dialog it opens with an entry to be refused, Correct mends it, each
    ''' then pressing OK. Returns the steps taken: 3 when the dialog outlived its refusal message.
    ''' </summary>
    Private Shared Function RefuseThenCorrect(Show As Action, Refuse As Action(Of Form), Correct As Action(Of Form)) As Integer
        Dim Dlg As Form = Nothing, Steps As Integer = 0
        Driving(Show, Sub(F As Form)
                          ' Steps counts stages: at 0 the first modal form becomes Dlg and gets
                          ' the refused entry; at 1 another modal form, the refusal message, is
                          ' closed; at 2 Dlg, still open, gets the correction. Other ticks return
                          ' before counting, so 3 means all stages came in that order.
                          If Steps = 0 Then
                              Dlg = F
                              Refuse(F)
                          ElseIf Steps = 1 AndAlso F IsNot Dlg Then
                              F.Close()
                          ElseIf Steps = 2 AndAlso F Is Dlg Then
                              Correct(F)
                          Else
                              Return
                          End If
                          Steps += 1
                          ' Only Dlg gets an OK press, after the refused and after the corrected
                          ' entry; the closed message needs none.
                          If F Is Dlg Then F.BeginInvoke(Sub() F.AcceptButton.PerformClick())
                      End Sub)
        Return Steps
    End Function

    <Fact>
    Public Sub GetDatesRefusesAnEndBeforeTheStart()
        Dim Result As DialogResult
        Using D As New RTIPayroll.GetDates
            ' The pickers are taken by their order among the form's controls: the first as start,
            ' the second as end.
            Dim Pickers = D.Controls.OfType(Of DateTimePicker).ToList
            Assert.Equal(3, RefuseThenCorrect(Sub() Result = D.ShowDialog(),
                                              Sub(F)
                                                  Pickers(0).Value = #4/6/2026#
                                                  ' An end of 5 April against a start of 6 April is
                                                  ' one day early, so it is the entry to be refused.
                                                  Pickers(1).Value = #4/5/2026#
                                              End Sub,
                                              Sub(F) Pickers(1).Value = #5/5/2026#))
            Assert.Equal(DialogResult.OK, Result)
            ' .Date drops any time part before comparing with the corrected 5 May 2026.
            Assert.Equal(#5/5/2026#, D.EndDate.Date)
        End Using
    End Sub

    <Fact>
    Public Sub ProxySettingsRefuseAManualProxyWithoutAPort()
        Assert.True(Start())
        Dim M As RTIPayroll.PRMenu = RTIPayroll.My.MyProject.Forms.PRMenu
        Dim Boxes As Func(Of Form, List(Of TextBox)) = Function(F) F.Controls.OfType(Of TextBox).ToList
        Assert.Equal(3, RefuseThenCorrect(Sub() M.ProxyServerSettingToolStripMenuItem.PerformClick(),
                                          Sub(F)
                                              F.Controls.OfType(Of RadioButton).Single(Function(R) R.Text = "Use this proxy server:").Checked = True
                                              Boxes(F)(0).Text = "proxy.local"
                                              ' A host with an empty port is the refused entry;
                                              ' after the correction the port is read back from
                                              ' the user settings file.
                                              Boxes(F)(1).Text = ""
                                          End Sub,
                                          Sub(F) Boxes(F)(1).Text = "3128"))
        Assert.Equal("3128", VELROLIXProxySet.Settings.ProxyPort(RTIPayroll.Properties.UserSettingsFile))
        M.Close()
    End Sub
End Class
