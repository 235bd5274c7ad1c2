<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every test opens a real modal frmGongJu, and the database tests share one database, so the
''' assembly attribute runs the tests one at a time.
''' </summary>
Public Class frmGongJuTests
    ' Shows frmGongJu as modMain does and runs the steps once it is shown; a dialog that the steps
    ' leave open is ended with Abort.
    Public Shared Function ShowAndRun(ByVal steps As Action(Of frmGongJu)) As DialogResult
        Dim frm As New frmGongJu
        Dim err As Exception = Nothing
        ' Shown fires inside ShowDialog's message loop, so the steps run on the UI thread while
        ' the dialog is live, and their clicks are handled at once.
        AddHandler frm.Shown, Sub()
                                  Try
                                      steps(frm)
                                  Catch ex As Exception
                                      ' An exception is captured rather than let escape the
                                      ' dialog's message loop, and it is rethrown after ShowDialog
                                      ' returns.
                                      err = ex
                                  End Try
                                  ' Setting DialogResult on a modal form closes it. Without this,
                                  ' ShowDialog would never return. A result the steps already set,
                                  ' such as Cancel from btQuXiao, is kept.
                                  If frm.DialogResult = DialogResult.None Then frm.DialogResult = DialogResult.Abort
                              End Sub
        Dim result As DialogResult = frm.ShowDialog()
        ' The rethrown message carries err.ToString(), so the original stack trace shows in the
        ' test failure.
        If err IsNot Nothing Then Throw New Exception(err.ToString())
        Return result
    End Function

    <Fact>
    Public Sub OpensWithColumnsKindsAndImage()
        ShowAndRun(Sub(frm)
                       Assert.Equal({"名称", "代码", "末级标志"}, frm.lvCode.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
                       Assert.Equal(6, frm.cmbBasic.Items.Count)
                       Assert.Equal(1, frm.ilCode.Images.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub JianCeWithoutKindAsksForOne()
        ShowAndRun(Sub(frm)
                       frm.btSHuaXin.PerformClick()
                       Assert.Equal("请选择基础信息。", frm.lbMsg.Text)
                       Assert.Equal(ErrColor, frm.lbMsg.ForeColor)
                       Assert.Equal(0, frm.lvCode.Items.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub HelpOpensXinXi()
        ShowAndRun(Sub(frm)
                       frm.btHelp.PerformClick()
                       ' Single fails the test unless exactly one frmXinXi is open.
                       Application.OpenForms.OfType(Of frmXinXi)().Single().Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub CloseEndsWithCancel()
        ' btQuXiao's Cancel is returned unchanged, because the Shown handler only replaces None.
        Assert.Equal(DialogResult.Cancel, ShowAndRun(Sub(frm) frm.btQuXiao.PerformClick()))
    End Sub
End Class
