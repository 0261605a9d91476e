Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataGridViewColumn
Imports GarviLin.UniCore.Business
Imports GarviLin.UniCore.Entity
Imports GarviLin.UniLibrary

''' <summary>
''' Shows lecturers in a grid that can be filtered by faculty, department, visiting and permanent
''' flags and name, and handles adding, editing, deleting, in-grid saving, import, printing and
''' export. On load, the two combos are filled from lookup queries and narrowed and locked to the
''' user's scope from gobjUser. LoadDanhSachGiaoVien then binds a filtered DataView of the full
''' list. The Loader flag keeps the shared filter handler idle until that first bind is done. After
''' each data change the list is reloaded, and cmb_SelectedIndexChanged is called to reapply the
''' complete filter. mID_cb carries the chosen lecturer's ID from the selection step to the edit or
''' delete call.
''' </summary>
Public Class frmGiaoVienList
    ''' <summary>
    ''' Stays False until form Load finishes. Filling and presetting the combos raises
    ''' SelectedIndexChanged before the grid is bound to a DataView, and this flag makes the filter
    ''' handler ignore those events.
    ''' </summary>
    Private Loader As Boolean = False
    ''' <summary>
    ''' ID of the lecturer being edited or deleted. It is set by cmdEdit_Click and
    ''' CheckSelectedGiangVien, and read when the edit is saved and by Delete_GiangVien.
    ''' </summary>
    Private mID_cb As Integer = 0
    Private mID_mon As Integer = 0
    ''' <summary>
    ''' Business object used for every lecturer query and update. LoadDanhSachGiaoVien and
    ''' cmbSave_Click replace it with a fresh instance.
    ''' </summary>
    Dim objGiangVien_bll As New GiangVien_BLL
    ''' <summary>
    ''' Fills the faculty combo from svKhoa and the department combo from tkbBoMon. Each list is
    ''' narrowed to the user's own faculty or department when the matching gobjUser ID is positive.
    ''' </summary>
    Private Sub FillComboBox()
        Dim objxeplop As New Lop_BLL(gobjUser.dsID_lop)
        Dim dtKhoa As DataTable
        Dim objDanhMuc_bll As New DanhMuc_BLL
        Dim strSql As String

        dtKhoa = New DataTable
        strSql = ""
        strSql = "SELECT ID_khoa, Ten_khoa FROM svKhoa WHERE 1=1 "
        ' With ID_khoa 0 or less, the "1=1" base keeps every faculty. With ID_khoa 5 the query
        ' ends "WHERE 1=1  AND ID_khoa=5", so the combo holds a single item.
        If gobjUser.ID_khoa > 0 Then strSql &= " AND ID_khoa=" & gobjUser.ID_khoa.ToString
        dtKhoa = objDanhMuc_bll.DanhMuc_Load(strSql)
        FillCombo(cmbID_khoa, dtKhoa)

        ' The same narrowing applies to departments, keyed on gobjUser.ID_Bomon, and the result
        ' goes into the reused dtKhoa variable.
        strSql = "SELECT ID_bm, Bo_mon FROM tkbBoMon WHERE 1=1 "
        If gobjUser.ID_Bomon > 0 Then strSql &= " AND ID_bm=" & gobjUser.ID_Bomon.ToString
        dtKhoa = objDanhMuc_bll.DanhMuc_Load(strSql)
        FillCombo(cmbID_bm, dtKhoa)

    End Sub
    ''' <summary>
    ''' Copies one grid row into a GiangVien entity. Ma_cb, Ten and Ho_ten are always copied. Other
    ''' columns whose text is empty, as DBNull gives, are skipped and keep the entity's defaults.
    ''' The row must contain every column named here, or Item throws and the Catch rethrows.
    ''' </summary>
    Private Function ConvertingGiangVien(ByVal drGiangVien As DataRow) As GiangVien
        Try
            Dim objGiangVien As New GiangVien
            If drGiangVien.Item("ID_cb").ToString <> "" Then objGiangVien.ID_cb = drGiangVien.Item("ID_cb").ToString
            objGiangVien.Ma_cb = drGiangVien.Item("Ma_cb").ToString
            objGiangVien.Ten = drGiangVien.Item("Ten").ToString
            objGiangVien.Ho_ten = drGiangVien.Item("Ho_ten").ToString
            If drGiangVien.Item("ID_gioi_tinh").ToString <> "" Then objGiangVien.ID_gioi_tinh = drGiangVien.Item("ID_gioi_tinh").ToString
            If drGiangVien.Item("Gioi_tinh").ToString <> "" Then objGiangVien.gioi_tinh = drGiangVien.Item("Gioi_tinh").ToString
            If drGiangVien.Item("Ngay_sinh").ToString <> "" Then
                ' CDate parses the text with the current culture; text it cannot parse throws and
                ' goes to the caller.
                objGiangVien.Ngay_sinh = CDate(drGiangVien.Item("Ngay_sinh").ToString)
            Else
                ' A missing birth date is stored as an empty string rather than left at the entity
                ' default.
                objGiangVien.Ngay_sinh = ""
            End If
            If drGiangVien.Item("ID_khoa").ToString <> "" Then objGiangVien.ID_khoa = drGiangVien.Item("ID_khoa").ToString
            If drGiangVien.Item("ID_hoc_ham").ToString <> "" Then objGiangVien.ID_hoc_ham = drGiangVien.Item("ID_hoc_ham").ToString
            If drGiangVien.Item("Hoc_ham").ToString <> "" Then objGiangVien.hoc_ham = drGiangVien.Item("Hoc_ham").ToString
            If drGiangVien.Item("ID_hoc_vi").ToString <> "" Then objGiangVien.ID_hoc_vi = drGiangVien.Item("ID_hoc_vi").ToString
            If drGiangVien.Item("Hoc_vi").ToString <> "" Then objGiangVien.hoc_vi = drGiangVien.Item("Hoc_vi").ToString
            If drGiangVien.Item("ID_chuc_danh").ToString <> "" Then objGiangVien.ID_chuc_danh = drGiangVien.Item("ID_chuc_danh").ToString
            If drGiangVien.Item("Chuc_danh").ToString <> "" Then objGiangVien.chuc_danh = drGiangVien.Item("Chuc_danh").ToString
            If drGiangVien.Item("ID_chuc_vu").ToString <> "" Then objGiangVien.ID_chuc_vu = drGiangVien.Item("ID_chuc_vu").ToString
            If drGiangVien.Item("Chuc_vu").ToString <> "" Then objGiangVien.Chuc_vu = drGiangVien.Item("Chuc_vu").ToString
            If drGiangVien.Item("Email").ToString <> "" Then objGiangVien.Email = drGiangVien.Item("Email").ToString
            If drGiangVien.Item("So_dien_thoai").ToString <> "" Then objGiangVien.So_dien_thoai = drGiangVien.Item("So_dien_thoai").ToString
            If drGiangVien.Item("Co_huu").ToString <> "" Then objGiangVien.Co_huu = drGiangVien.Item("Co_huu").ToString
            If drGiangVien.Item("Kiem_giang").ToString <> "" Then objGiangVien.Kiem_giang = drGiangVien.Item("Kiem_giang").ToString
            If drGiangVien.Item("Thinh_giang").ToString <> "" Then objGiangVien.Thinh_giang = drGiangVien.Item("Thinh_giang").ToString
            Return objGiangVien
        Catch ex As Exception
            ' Passes any conversion failure on to the calling handler, whose own Catch reports the
            ' message.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reloads the full lecturer list, wraps its DefaultView and binds it to the grid, then shows
    ''' the filtered row count. Only the faculty, department and visiting filters are applied here.
    ''' That is why edit, delete and import follow it with cmb_SelectedIndexChanged, which also adds
    ''' the permanent and name criteria.
    ''' </summary>
    Private Sub LoadDanhSachGiaoVien()
        Try
            objGiangVien_bll = New GiangVien_BLL
            Dim dataview As DataView = objGiangVien_bll.LoadDanhSachGiaoVien.DefaultView
            Dim strFilter As String = "1=1"
            ' SelectedIndex -1 means nothing is chosen, so that criterion is left out. For
            ' example, faculty 3 with visiting checked gives "1=1 AND ID_khoa=3 AND
            ' Thinh_giang=1".
            If cmbID_khoa.SelectedIndex >= 0 Then strFilter &= " AND ID_khoa=" & cmbID_khoa.SelectedValue.ToString
            If cmbID_bm.SelectedIndex >= 0 Then strFilter &= " AND ID_bm=" & cmbID_bm.SelectedValue.ToString
            If chkThinh_giang.Checked Then strFilter &= " AND Thinh_giang=1"
            dataview.RowFilter = strFilter
            grdViewGiangVien.DataSource = dataview
            ' Count is taken after RowFilter, so it is the number of rows shown, not the total
            ' loaded.
            txtSo_sv.Text = dataview.Count
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub
    ''' <summary>
    ''' Turns a title name typed in the grid back into its ID. It scans the lookup table linearly
    ''' and compares trimmed, upper-cased text, so " giảng viên" matches "GIẢNG VIÊN". It returns 0
    ''' when no row matches. The lookups below follow the same pattern for other tables.
    ''' </summary>
    Private Function ID_Chuc_danh(ByVal dt As DataTable, ByVal Ten As String) As Integer
        For i As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Item("Chuc_danh").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then Return CType(dt.Rows(i).Item("ID_chuc_danh"), Integer)
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Same lookup for position names, returning ID_chuc_vu or 0.
    ''' </summary>
    Private Function ID_Chuc_vu(ByVal dt As DataTable, ByVal Ten As String) As Integer
        For i As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Item("Chuc_vu").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then Return CType(dt.Rows(i).Item("ID_chuc_vu"), Integer)
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Same lookup for academic-rank names, returning ID_hoc_ham or 0.
    ''' </summary>
    Private Function ID_Hoc_ham(ByVal dt As DataTable, ByVal Ten As String) As Integer
        For i As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Item("Hoc_ham").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then Return CType(dt.Rows(i).Item("ID_hoc_ham"), Integer)
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Same lookup for degree names. The matched ID is returned through implicit conversion to
    ''' Integer.
    ''' </summary>
    Private Function ID_Hoc_vi(ByVal dt As DataTable, ByVal Ten As String) As Integer
        For i As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Item("Hoc_vi").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then Return dt.Rows(i).Item("ID_hoc_vi")
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Same lookup by faculty name over Ten_khoa, returning ID_khoa or 0.
    ''' </summary>
    Private Function ID_khoa(ByVal dt As DataTable, ByVal Ten As String) As Integer
        For i As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Item("Ten_khoa").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then Return dt.Rows(i).Item("ID_khoa")
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Same lookup by department name over Bo_mon, returning ID_bm or 0.
    ''' </summary>
    Private Function ID_bm(ByVal dt As DataTable, ByVal Ten As String) As Integer
        For i As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(i).Item("Bo_mon").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then Return dt.Rows(i).Item("ID_bm")
        Next
        Return 0
    End Function
    '----------------------------------------------------------
    Private Sub frmGiaoVienList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order of steps matters. The grid is set up and the combos filled first, then preset
        ' and locked to the user's scope, then the list is bound. Only after that does Loader
        ' become True, so the preset's SelectedIndexChanged events are ignored.
        Try
            SetUpDataGridView(grdViewGiangVien)
            FillComboBox()
            ' A department-level user takes precedence: only the department is preset. In either
            ' scoped case both combos are disabled, so the user cannot widen the filter.
            If gobjUser.ID_Bomon > 0 Then
                cmbID_bm.SelectedValue = gobjUser.ID_Bomon
                cmbID_khoa.Enabled = False
                cmbID_bm.Enabled = False
            ElseIf gobjUser.ID_khoa > 0 Then
                cmbID_khoa.SelectedValue = gobjUser.ID_khoa
                cmbID_khoa.Enabled = False
                cmbID_bm.Enabled = False
            End If
            LoadDanhSachGiaoVien()
            Loader = True
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub
    Private Sub frmGiaoVienList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Paints a vertical (90 degree) gradient from gBgColor1 to gBgColor2 over the whole form.
        ' The brush is created on every paint and disposed at the end of it.
        Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
        Dim brush As Brush = New LinearGradientBrush(rect, gBgColor1, gBgColor2, 90)
        e.Graphics.FillRectangle(brush, 0, 0, Me.Width, Me.Height)
        brush.Dispose()
    End Sub
    Private Sub frmGiaoVienList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' The Delete key is forwarded to HandleCombo_Delkey with this form.
        If e.KeyCode = Keys.Delete Then HandleCombo_Delkey(Me)
    End Sub

    ''' <summary>
    ''' One handler serves every filter control and is also called directly with Nothing after
    ''' reloads. It rebuilds the complete filter on the view already bound to the grid, so no
    ''' database call is made.
    ''' </summary>
    Private Sub cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbID_khoa.SelectedIndexChanged, cmbID_bm.SelectedIndexChanged, chkThinh_giang.CheckedChanged, chkCo_huu.CheckedChanged, txtHo_ten.TextChanged
        Try
            ' Exits while the form is still loading, when the grid's DataSource is not yet the
            ' filtered view.
            If Not Loader Then Exit Sub
            Dim dataview As DataView = grdViewGiangVien.DataSource
            Dim strFilter As String = "1=1"
            If cmbID_khoa.SelectedIndex >= 0 Then strFilter &= " AND ID_khoa=" & cmbID_khoa.SelectedValue.ToString
            If cmbID_bm.SelectedIndex >= 0 Then strFilter &= " AND ID_bm=" & cmbID_bm.SelectedValue.ToString
            If chkThinh_giang.Checked Then strFilter &= " AND Thinh_giang=1"
            If chkCo_huu.Checked Then strFilter &= " AND Co_huu=1"
            ' Single quotes are doubled so that a name such as O'Neil stays a valid RowFilter
            ' literal. Typing "An" with permanent checked adds " AND Co_huu=1 AND Ho_ten LIKE
            ' '%An%'".
            If txtHo_ten.Text.Trim <> "" Then strFilter &= " AND Ho_ten LIKE '%" & txtHo_ten.Text.Trim.Replace("'", "''") & "%'"
            dataview.RowFilter = strFilter
            grdViewGiangVien.DataSource = dataview
            txtSo_sv.Text = dataview.Count
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the lecturer dialog repeatedly until the user cancels (Thoat True) or enters a staff
    ''' code that does not exist yet. The new lecturer is then inserted and linked to the chosen
    ''' department.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Try
            Dim objGiaoVien As New GiangVien
            Dim objfrmGiaoVien As New frmGiaoVien
            Do While True
                ' The department selector is shown and enabled on every pass, because the
                ' department link below reads its SelectedValue.
                objfrmGiaoVien.cmbBoMon.Visible = True
                objfrmGiaoVien.lblBoMon.Visible = True
                objfrmGiaoVien.cmbBoMon.Enabled = True
                objfrmGiaoVien.ShowDialog()
                If Not objfrmGiaoVien.Thoat Then
                    objGiaoVien = objfrmGiaoVien.getValueFromUI
                    If objGiangVien_bll.CheckExist_MaGiangVien(objGiaoVien.Ma_cb) = False Then
                        objGiangVien_bll.Insert_GiangVien(objGiaoVien)
                        Dim objBoMonGV As New BoMonGiangVien
                        objBoMonGV.ID_bm = objfrmGiaoVien.cmbBoMon.SelectedValue
                        ' The new lecturer's ID is taken as the current maximum, so this call must
                        ' come after Insert_GiangVien.
                        objBoMonGV.ID_cb = objGiangVien_bll.GetMaxID_GiangVien
                        Dim objBoMonGV_bll As New BoMonGiangVIen_BLL
                        objBoMonGV_bll.Insert_BoMonGiangVien(objBoMonGV)
                        Thongbao("Đã cập nhật thành công !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
                        LoadDanhSachGiaoVien()
                        Exit Do
                    Else
                        Thongbao("Mã bộ môn này đã tồn tại !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
                        ' On a duplicate code the loop shows the same dialog instance again
                        ' instead of closing.
                        Continue Do
                    End If
                Else
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub
    ''' <summary>
    ''' Edits the lecturer at the grid's current cell. The row index is used directly as an index
    ''' into the bound DataView. If no cell is current, CurrentCell is Nothing and the access
    ''' throws, which the Catch reports.
    ''' </summary>
    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        Try
            Dim objGiangVien As New GiangVien
            Dim objfrmGiaoVien As New frmGiaoVien
            Dim strMa_cb As String = "", intcurrentRow As Integer
            intcurrentRow = grdViewGiangVien.CurrentCell.RowIndex
            If intcurrentRow >= 0 Then
                Dim dataview As DataView = grdViewGiangVien.DataSource
                objGiangVien = ConvertingGiangVien(dataview.Item(intcurrentRow).Row)
                strMa_cb = objGiangVien.Ma_cb
                mID_cb = objGiangVien.ID_cb
            Else
                Thongbao("Bạn chưa chọn giảng viên !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
                Exit Sub
            End If
            Do While True
                ' This overload of ShowDialog receives the current entity to open with.
                objfrmGiaoVien.ShowDialog(objGiangVien)
                If Not objfrmGiaoVien.Thoat Then
                    objGiangVien = objfrmGiaoVien.getValueFromUI
                    ' The original ID is put back onto the entity rebuilt from the dialog, because
                    ' the update is keyed on it.
                    objGiangVien.ID_cb = mID_cb
                    ' An unchanged code skips the existence check, which would otherwise find this
                    ' lecturer's own record. A changed code must not already exist, or the dialog
                    ' reopens.
                    If strMa_cb = objGiangVien.Ma_cb Then
                        objGiangVien_bll.Update_GiangVien(objGiangVien)
                        Thongbao("Đã cập nhật thành công !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
                        LoadDanhSachGiaoVien()
                        ' Reapplies the permanent and name criteria that LoadDanhSachGiaoVien does
                        ' not set.
                        Me.cmb_SelectedIndexChanged(Nothing, Nothing)
                        Exit Do
                    ElseIf objGiangVien_bll.CheckExist_MaGiangVien(objGiangVien.Ma_cb) = False Then
                        objGiangVien_bll.Update_GiangVien(objGiangVien)
                        Thongbao("Đã cập nhật thành công !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
                        LoadDanhSachGiaoVien()
                        Me.cmb_SelectedIndexChanged(Nothing, Nothing)
                        Exit Do
                    Else
                        Thongbao("Mã cán bộ này đã tồn tại !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
                        Continue Do
                    End If
                Else
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' CheckSelectedGiangVien sets mID_cb from the current row as a side effect. Only after the
    ''' user answers Yes is that ID deleted and the list reloaded and refiltered.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Try
            If Not CheckSelectedGiangVien() Then
                Thongbao("Bạn chưa chọn giảng viên !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
                Exit Sub
            End If
            If Thongbao("Bạn có muốn xóa không ?", MsgBoxStyle.YesNo, "Thông báo", ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                objGiangVien_bll.Delete_GiangVien(mID_cb)
                Thongbao("Đã cập nhật thành công !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
                LoadDanhSachGiaoVien()
                Me.cmb_SelectedIndexChanged(Nothing, Nothing)
            End If
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the teaching-subject form for the ID_cb of the row at the current cell.
    ''' </summary>
    Private Sub cmdBoMon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBoMon.Click
        Try
            Dim objfrmGiaoVienMonDay As New frmGiaoVienMonDay
            Dim id_gv As Integer = 0
            Dim intcurrentRow As Integer = grdViewGiangVien.CurrentCell.RowIndex
            If intcurrentRow >= 0 Then
                Dim dataview As DataView = grdViewGiangVien.DataSource
                id_gv = dataview(intcurrentRow).Item("ID_cb")
                objfrmGiaoVienMonDay.ShowDialog(id_gv)
            Else
                Thongbao("Bạn chưa chọn giảng viên !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
            End If
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub

    Private Sub cmdImportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportExcel.Click
        Dim objfrm As New frmGiaoVienImportExcel
        objfrm.ShowDialog()
        ' The list is reloaded only when the import form leaves its Tag as "1" after closing.
        If objfrm.Tag = "1" Then
            LoadDanhSachGiaoVien()
            Me.cmb_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns whether the grid has a current row. When it does, it stores that row's ID_cb cell in
    ''' mID_cb for the caller.
    ''' </summary>
    Private Function CheckSelectedGiangVien() As Boolean
        Dim drRowSelected As DataGridViewRow = grdViewGiangVien.CurrentRow
        If Not drRowSelected Is Nothing Then
            mID_cb = CType(drRowSelected.Cells("ID_cb").Value, Integer)
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Writes back rows edited directly in the grid. The four lookup tables are loaded once. Then
    ''' each row visible in the view whose RowState is Modified has its name columns turned back
    ''' into IDs, where 0 means no match, and is saved through Update_GiangVien. Rows hidden by the
    ''' current filter are not visited.
    ''' </summary>
    Private Sub cmbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSave.Click
        If grdViewGiangVien.CurrentRow Is Nothing AndAlso cmbID_bm.Text = "" Then
            Exit Sub
        Else
            Dim dataview As DataView = grdViewGiangVien.DataSource
            objGiangVien_bll = New GiangVien_BLL
            Dim dtHocHam As DataTable = objGiangVien_bll.Load_HocHam_List
            Dim dtHocVi As DataTable = objGiangVien_bll.Load_HocVi_List
            Dim dtChucDanh As DataTable = objGiangVien_bll.Load_ChucDanh_List
            Dim dtChucVu As DataTable = objGiangVien_bll.Load_ChucVu_List
            For i As Integer = 0 To dataview.Count - 1
                If dataview.Item(i).Row.RowState = DataRowState.Modified Then
                    dataview(i).Item("ID_chuc_danh") = ID_Chuc_danh(dtChucDanh, dataview(i).Item("Chuc_danh").ToString)
                    dataview(i).Item("ID_chuc_vu") = ID_Chuc_vu(dtChucVu, dataview(i).Item("Chuc_vu").ToString)
                    dataview(i).Item("ID_hoc_ham") = ID_Hoc_ham(dtHocHam, dataview(i).Item("Hoc_ham").ToString)
                    dataview(i).Item("ID_hoc_vi") = ID_Hoc_vi(dtHocVi, dataview(i).Item("Hoc_vi").ToString)
                    ' Gender text "Nam" maps to 0 and "Nữ" to 1. Any other text leaves
                    ' ID_gioi_tinh as it was.
                    If dataview(i).Item("Gioi_tinh").ToString = "Nam" Then dataview(i).Item("ID_gioi_tinh") = 0
                    If dataview(i).Item("Gioi_tinh").ToString = "Nữ" Then dataview(i).Item("ID_gioi_tinh") = 1
                    Dim objGiangVien As New GiangVien
                    objGiangVien = ConvertingGiangVien(dataview(i).Row)
                    objGiangVien_bll.Update_GiangVien(objGiangVien)
                End If
            Next
            ' AcceptChanges marks every row Unchanged, so the next save does not resend them. If
            ' an update throws first, this line is not reached.
            dataview.Table.AcceptChanges()
            Thongbao("Đã cập nhật thành công !", MsgBoxStyle.OkOnly, "Thông báo", ContentAlignment.MiddleCenter)
        End If
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Try
            Dim dataview As DataView = grdViewGiangVien.DataSource
            ' The report receives the filtered view, so it prints exactly the rows shown.
            If dataview.Count > 0 Then
                Dim objfrmReportView As New frmReportView
                Dim Title, SubTitle As String
                Title = "DANH SÁCH GIẢNG VIÊN"
                ' The subtitle names the department when one is selected. Otherwise it names the
                ' faculty when one is selected.
                If cmbID_bm.SelectedValue > 0 Then
                    SubTitle = "Bộ môn: " & cmbID_bm.Text
                ElseIf cmbID_khoa.SelectedValue > 0 Then
                    SubTitle = "Khoa: " & cmbID_khoa.Text
                End If
                objfrmReportView.ShowDialog("DanhSachGiangVien", dataview, Title, SubTitle, "", "", False)
            Else
                Thongbao("Không có dữ liệu để in", MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
            End If
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub

    Private Sub cmdExportExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportExcel.Click
        ' The wait cursor is reset after the Try block, so it is restored even when the export
        ' fails and the Catch reports the error.
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim objExportToExcel As New ExportToExcel
            Dim strKhoa As String = ""
            ' Exports the grid's own contents in Times New Roman 12.
            objExportToExcel.ExportFromDataGridViewToExcel(grdViewGiangVien, Nothing, 1, 1, "Times New Roman", 12)
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
        Me.Cursor = Cursors.Default
    End Sub
End Class
