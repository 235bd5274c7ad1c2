' Finds rows in a hierarchical code table whose leaf flag disagrees with the codes actually
' stored, and lets the user flip those flags. Loading the form fills BasicCode with the column and
' table names of six code kinds. The refresh button runs JianCe for the kind chosen in cmbBasic,
' which lists suspect rows in lvCode and records the kind in iBasic. The confirm button writes the
' inverted flag for every listed row into that table, then repeats the check. Load must run first,
' since all SQL is built from BasicCode.
Imports System.Data.SqlClient
Partial Public Class frmGongJu
    Inherits System.Windows.Forms.Form
#Region ""
    ''' <summary>
    ''' Six descriptors, indexed 0 to 5 to match the positions of cmbBasic's entries, because JianCe
    ''' picks one by the combo's SelectedIndex.
    ''' </summary>
    Private BasicCode(5) As CodeInfo
    ''' <summary>
    ''' Names of the code, name and leaf-flag columns plus their table, spliced directly into SQL
    ''' text.
    ''' </summary>
    Public Structure CodeInfo
        Dim cCode As String
        Dim cName As String
        Dim cEnd As String
        Dim TableName As String
    End Structure
    Dim CN As New SqlConnection
    ' Index in BasicCode of the kind whose rows lvCode lists, set by JianCe.
    Dim iBasic As Integer
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Form events"
    Private Sub frmGongJu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Showing and refreshing before the descriptors are filled lets the form paint first.
        Me.Show()
        lvCode.View = View.Details
        lvCode.Columns.Add("名称", 120, HorizontalAlignment.Left)
        lvCode.Columns.Add("代码", 80, HorizontalAlignment.Left)
        lvCode.Columns.Add("末级标志", 80, HorizontalAlignment.Left)
        Me.Refresh()

        BasicCode(0).cCode = "cCode"
        BasicCode(0).cName = "cCode_Name"
        BasicCode(0).cEnd = "bEnd"
        BasicCode(0).TableName = "Code"
        BasicCode(1).cCode = "cDepCode"
        BasicCode(1).cName = "cDepName"
        BasicCode(1).cEnd = "bDepEnd"
        BasicCode(1).TableName = "Department"
        BasicCode(2).cCode = "cCCCode"
        BasicCode(2).cName = "cCCName"
        BasicCode(2).cEnd = "bCCEnd"
        BasicCode(2).TableName = "CustomerClass"
        BasicCode(3).cCode = "cVCCode"
        BasicCode(3).cName = "cVCName"
        BasicCode(3).cEnd = "bVCEnd"
        BasicCode(3).TableName = "VendorClass"
        BasicCode(4).cCode = "cInvCCode"
        BasicCode(4).cName = "cInvCName"
        BasicCode(4).cEnd = "bInvCEnd"
        BasicCode(4).TableName = "InventoryClass"
        BasicCode(5).cCode = "cSSCode"
        BasicCode(5).cName = "cSSName"
        BasicCode(5).cEnd = "bSSEnd"
        BasicCode(5).TableName = "SettleStyle"
    End Sub

    ''' <summary>
    ''' A row's children are the rows whose code starts with its code, and the COUNT includes the
    ''' row itself. Non-leaf rows are listed when the count is exactly 1 (no children), and leaf
    ''' rows when it is above 1. With codes 01, 0101 and 0102, LIKE '01%' counts 3, so 01 is listed
    ''' if flagged leaf; 0101 counts 1, so it is listed if flagged non-leaf.
    ''' </summary>
    Private Function JianCe(ByVal cBasic As String) As Boolean
        lvCode.Items.Clear()

        Dim dr As SqlDataReader
        Dim drBasic As DataRow
        Dim dsCode As DataSet
        Dim dtCode As DataTable

        ' CN carries every per-row COUNT reader; each reader is closed before the next opens on
        ' it.
        CN = clsCN.ConnSQL()

        Dim i As Integer = cmbBasic.SelectedIndex
        iBasic = i

        Dim lvItem As ListViewItem

        Dim cCode, cCode2 As String

        ' Columns are aliased to cName, cCode and 末级标志 so the loops and btQueDing read fixed
        ' names; the two queries differ only in the flag value filtered on.
        Dim InitSQL() As String = New String(12) {"SELECT ", BasicCode(i).cName, " AS cName, ", BasicCode(i).cCode, " AS cCode, CASE WHEN ", BasicCode(i).cEnd, " =1 THEN '末级' WHEN ", BasicCode(i).cEnd, " =0 THEN '非末级' END AS 末级标志 FROM ", BasicCode(i).TableName, " WHERE ", BasicCode(i).cEnd, " = 0"}

        Dim InitSQL1() As String = New String(12) {"SELECT ", BasicCode(i).cName, " AS cName, ", BasicCode(i).cCode, " AS cCode, CASE WHEN ", BasicCode(i).cEnd, "=1 THEN '末级' WHEN ", BasicCode(i).cEnd, " =0 THEN '非末级' END AS 末级标志 FROM ", BasicCode(i).TableName, " WHERE ", BasicCode(i).cEnd, " = 1"}

        ' Left open after the quote; each loop appends the escaped code and the % wildcard to form
        ' a prefix match.
        Dim sql1 As String = "SELECT COUNT(*) AS CodeCount FROM " & BasicCode(i).TableName & " WHERE " & BasicCode(i).cCode & " LIKE '"

        dsCode = clsCN.GetDS(String.Concat(InitSQL), "code")
        dtCode = dsCode.Tables("code")
        For Each drBasic In dtCode.Rows
            cCode = drBasic("cCode").ToString
            dr = clsCN.GetDR(sql1 & cCode.Replace("'", "''") & "%'", CN)
            If dr.Read Then
                If Val(dr("codecount").ToString) = 1 Then
                    lvItem = New ListViewItem
                    lvItem.ImageIndex = 0
                    lvItem.Text = drBasic("cName").ToString
                    lvItem.SubItems.Add(cCode)
                    lvItem.SubItems.Add(drBasic("末级标志").ToString)
                    lvCode.Items.Add(lvItem)
                    lvItem = Nothing
                End If
            End If
            dr.Close()
        Next


        dsCode = clsCN.GetDS(String.Concat(InitSQL1), "code")
        dtCode = dsCode.Tables("code")
        For Each drBasic In dtCode.Rows
            cCode2 = drBasic("ccode").ToString
            dr = clsCN.GetDR(sql1 & cCode2.Replace("'", "''") & "%'", CN)
            If dr.Read Then
                If Val(dr("codecount").ToString) > 1 Then
                    lvItem = New ListViewItem
                    lvItem.ImageIndex = 0
                    lvItem.Text = drBasic("cName").ToString
                    lvItem.SubItems.Add(cCode2)
                    lvItem.SubItems.Add(drBasic("末级标志").ToString)
                    lvCode.Items.Add(lvItem)
                    lvItem = Nothing
                End If
            End If
            dr.Close()
        Next

    End Function
#End Region
#Region "Button events"
    Private Sub btSHuaXin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSHuaXin.Click
        ' SelectedIndex -1 means nothing is chosen, which JianCe cannot use to index BasicCode.
        If cmbBasic.SelectedIndex = -1 Then
            lbMsg.ForeColor = ErrColor
            lbMsg.Text = "请选择基础信息。"
            cmbBasic.Focus()
            Exit Sub
        End If

        lbMsg.ForeColor = OKColor
        lbMsg.Text = "正在检测..."
        lbMsg.Refresh()

        JianCe(Me.cmbBasic.Text)

        lbMsg.ForeColor = OKColor
        lbMsg.Text = "检测完成。"
    End Sub


    Private Sub btQueDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQueDing.Click
        Dim item As ListViewItem
        Dim strsql, cEnd, cCode As String

        ' Each item holds the code in SubItem 1 and the flag label in SubItem 2, as JianCe added
        ' them.
        For Each item In lvCode.Items
            cCode = item.SubItems(1).Text
            cEnd = item.SubItems(2).Text
            ' Inverts the flag: a row shown as 末级 gets 0, any other 1. It uses iBasic, so it
            ' targets the last checked table even if the combo changed since.
            strsql = "UPDATE " & BasicCode(iBasic).TableName & " SET " & BasicCode(iBasic).cEnd & " = " & IIf(cEnd = "末级", 0, 1) & " WHERE " & BasicCode(iBasic).cCode & " = '" & cCode.Replace("'", "''") & "'"
            clsCN.ExecSQL(strsql)
        Next

        ' Reruns the check so the list shows only what still disagrees.
        btSHuaXin_Click(sender, e)

    End Sub
    ''' <summary>
    ''' Opens a new non-modal help form on each click.
    ''' </summary>
    Private Sub btHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHelp.Click
        Dim NewInfoForm As New frmXinXi
        NewInfoForm.Show()
    End Sub

#End Region

End Class
