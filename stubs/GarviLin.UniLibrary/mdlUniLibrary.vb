' Stand-in for the maker's UI library GarviLin.UniLibrary (not part of the product): the message box,
' combo, grid and colour helpers the forms call.
Public Module mdlUniLibrary
    Public gBgColor1 As Color = Color.White
    Public gBgColor2 As Color = Color.LightSteelBlue

    ''' <summary>Shows the message and returns the button pressed; the alignment is not used here.</summary>
    Public Function Thongbao(ByVal Msg As String, Optional ByVal Style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As String = "Thông báo", Optional ByVal Align As ContentAlignment = ContentAlignment.MiddleCenter) As MsgBoxResult
        Return MsgBox(Msg, Style, Title)
    End Function

    ''' <summary>Binds the list with nothing selected. Without member names the first column is the
    ''' value and the second the text.</summary>
    Public Sub FillCombo(ByVal cmb As ComboBox, ByVal DataSource As Object, Optional ByVal ValueMember As String = "", Optional ByVal DisplayMember As String = "")
        Dim dt As DataTable = If(TypeOf DataSource Is DataView, CType(DataSource, DataView).Table, CType(DataSource, DataTable))
        If ValueMember = "" Then ValueMember = dt.Columns(0).ColumnName
        If DisplayMember = "" Then DisplayMember = dt.Columns(Math.Min(1, dt.Columns.Count - 1)).ColumnName
        cmb.DataSource = Nothing
        cmb.DisplayMember = DisplayMember
        cmb.ValueMember = ValueMember
        cmb.DataSource = DataSource
        cmb.SelectedIndex = -1
    End Sub

    ''' <summary>Delete clears the combo that has the focus.</summary>
    Public Sub HandleCombo_Delkey(ByVal frm As Form)
        Dim cmb As ComboBox = TryCast(frm.ActiveControl, ComboBox)
        ' Twice: the first -1 sets the bound list's position back to the first row, which selects it again.
        If cmb IsNot Nothing Then cmb.SelectedIndex = -1 : cmb.SelectedIndex = -1
    End Sub

    ''' <summary>The grids keep their designed columns, alternate the row colour and write a tick into
    ''' their data at once.</summary>
    Public Sub SetUpDataGridView(ByVal grd As DataGridView)
        grd.AutoGenerateColumns = False
        grd.BackgroundColor = Color.White
        grd.AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
        AddHandler grd.CellContentClick, AddressOf CommitTick
    End Sub

    Private Sub CommitTick(ByVal sender As Object, ByVal e As EventArgs)
        Dim grd As DataGridView = CType(sender, DataGridView)
        If TypeOf grd.CurrentCell Is DataGridViewCheckBoxCell Then grd.EndEdit()
    End Sub

    ''' <summary>The source fonts Convert_font can read. This stand-in reads Unicode only.</summary>
    Public Sub getFont(ByVal cmb As ComboBox)
        cmb.Items.Clear()
        cmb.Items.Add("Unicode")
    End Sub

    ''' <summary>Unicode text needs no conversion, the only font getFont offers here.</summary>
    Public Sub Convert_font(ByVal FontName As String, ByVal DataSource As Object)
    End Sub

    ''' <summary>This stand-in holds no rights, so every button given stays usable.</summary>
    Public Sub SetQuyenTruyCap(ByVal cmdAdd As ToolStripItem, ByVal cmdEdit As ToolStripItem, ByVal cmdDelete As ToolStripItem, ByVal cmdPrint As ToolStripItem)
        For Each cmd As ToolStripItem In New ToolStripItem() {cmdAdd, cmdEdit, cmdDelete, cmdPrint}
            If cmd IsNot Nothing Then cmd.Enabled = True
        Next
    End Sub
End Module
