' Starts the SQL Server stand-in on a fresh SQLite file with src/schema.sql, and stops it after.
Public Class SqlServerFixture
    Implements IDisposable

    ReadOnly srv As Process
    ''' <summary>
    ''' GetTempFileName creates an empty file, which SQLite opens as an empty database, so
    ''' schema.sql starts from no tables on every run.
    ''' </summary>
    ReadOnly dbFile As String = Path.GetTempFileName()

    Public Sub New()
        ' The base directory is taken to sit four folders below the root that holds both src and
        ' stubs.
        Dim root As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..")
        Dim dll As String = Path.Combine(root, "stubs", "SqlServer", "bin", "Debug", "net10.0", "SqlServer.dll")
        Dim si As New ProcessStartInfo("dotnet", String.Format("""{0}"" ""{1}"" ""{2}""", dll, dbFile, Path.Combine(root, "src", "schema.sql")))
        si.UseShellExecute = False
        si.RedirectStandardOutput = True
        srv = Process.Start(si)
        ' The server prints its first line only after the scripts have run and the listener has
        ' started, so waiting for it keeps tests from connecting too early.
        srv.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server accepts connections in an endless loop and never exits by itself, so it is
        ' killed. WaitForExit lets the process release the SQLite file before it is deleted.
        srv.Kill()
        srv.WaitForExit()
        File.Delete(dbFile)
    End Sub
End Class

' Each kind is seeded with 1 (非末级, child 101), 2 (非末级, no child) and 3 (末级, child 301).
Public Class DatabaseTests
    Implements IClassFixture(Of SqlServerFixture)

    Shared Function Listed(ByVal frm As frmGongJu) As String()
        ' Each row is flattened to "name,code,flag" so that a whole list can be compared in one
        ' assertion.
        Return frm.lvCode.Items.Cast(Of ListViewItem).Select(Function(it) it.Text & "," & it.SubItems(1).Text & "," & it.SubItems(2).Text).ToArray()
    End Function

    <Fact>
    Public Sub JianCeListsContradictingRowsOfEachKind()
        ' The seed file goes as one batch through clsCN.ExecSQL, the same connection path the form
        ' uses.
        clsCN.ExecSQL(File.ReadAllText("seed.sql"))
        frmGongJuTests.ShowAndRun(Sub(frm)
                                      ' Indexes 0 to 5 cover the six kinds in cmbBasic. Row 1 is
                                      ' consistent and is not listed. Row 2 is listed because it
                                      ' is non-leaf without a child, and row 3 because it is leaf
                                      ' with a child.
                                      For i As Integer = 0 To 5
                                          frm.cmbBasic.SelectedIndex = i
                                          frm.btSHuaXin.PerformClick()
                                          Assert.Equal({"二,2,非末级", "三,3,末级"}, Listed(frm))
                                          Assert.Equal("检测完成。", frm.lbMsg.Text)
                                      Next
                                  End Sub)
    End Sub

    <Fact>
    Public Sub XiuFuWritesOppositeFlagsAndChecksAgain()
        clsCN.ExecSQL(File.ReadAllText("seed.sql"))
        frmGongJuTests.ShowAndRun(Sub(frm)
                                      frm.cmbBasic.SelectedIndex = 0
                                      frm.btSHuaXin.PerformClick()
                                      frm.btQueDing.PerformClick()
                                      ' The list is empty here because the fix runs the check
                                      ' again once the flags are written.
                                      Assert.Equal(0, frm.lvCode.Items.Count)
                                      ' A kind chosen after 检测 leaves the listed rows to the kind they came from.
                                      frm.cmbBasic.SelectedIndex = 1
                                      frm.btSHuaXin.PerformClick()
                                      frm.cmbBasic.SelectedIndex = 2
                                      frm.btQueDing.PerformClick()
                                  End Sub)
        ' Flags are 0 for non-leaf and 1 for leaf. Code (kind 0) was fixed directly, so 2 goes 0→1
        ' and 3 goes 1→0.
        Assert.Equal("1:0 101:1 2:1 3:0 301:1", Flags("SELECT cCode, bEnd FROM Code ORDER BY cCode"))
        ' Department (kind 1) was fixed too, even though kind 2 was selected when the fix ran.
        Assert.Equal("1:0 101:1 2:1 3:0 301:1", Flags("SELECT cDepCode, bDepEnd FROM Department ORDER BY cDepCode"))
        ' CustomerClass (kind 2) keeps its seeded 2:0 3:1 because it was never checked.
        Assert.Equal("1:0 101:1 2:0 3:1 301:1", Flags("SELECT cCCCode, bCCEnd FROM CustomerClass ORDER BY cCCCode"))
    End Sub

    Shared Function Flags(ByVal strsql As String) As String
        ' The table is filled under the name "code" and fetched back by that name. Column 0 is the
        ' code and column 1 is the flag.
        Dim dt As DataTable = clsCN.GetDS(strsql, "code").Tables("code")
        Return String.Join(" ", dt.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & r(1)))
    End Function
End Class
