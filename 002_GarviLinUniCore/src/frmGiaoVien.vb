' Lets the user enter or edit one lecturer record in a modal dialog. A caller passes an
' Entity.GiangVien to the ShowDialog overload, which keeps it in mobjGiangVien. On Load the lookup
' combos are filled first, the entity is copied into the controls, and the faculty or department
' combo is locked to the current user's scope. Leaving through cmdAdd runs ValidForm and clears
' Thoat, after which the caller can read Thoat and call getValueFromUI to build a new entity from
' the controls.
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

Public Class frmGiaoVien
    Private mThoat As Boolean
    ''' <summary>
    ''' False only when the user left through cmdAdd after the entries passed ValidForm; any other
    ''' way out (cmdClose, the title-bar close) leaves it True.
    ''' </summary>
    Public Property Thoat() As Boolean
        Get
            Return mThoat
        End Get
        Set(ByVal value As Boolean)
            mThoat = value
        End Set
    End Property

#Region "Các biến lưu trữ đối tượng"
    ''' <summary>
    ''' Holds the entity given to the ShowDialog overload; it is read only in Load to prefill the
    ''' controls.
    ''' </summary>
    Private mobjGiangVien As Entity.GiangVien
#End Region

#Region "Form Event"
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If ValidForm() = False Then Exit Sub

        ' Thoat is cleared before Close so the caller, resuming after ShowDialog returns, can tell
        ' a confirmed entry from a cancel.
        Me.Thoat = False
        Me.Close()
    End Sub

    Private Sub frmGiaoVien_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Resets Thoat each time the form is shown, so a reused instance does not carry over False
        ' from an earlier confirmed entry.
        If Me.Visible Then Me.Thoat = True
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Thoat = True
        Me.Close()
    End Sub

    Private Sub frmGiaoVien_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only the Delete key is forwarded; every other key is left to the controls.
        If (e.KeyCode = Windows.Forms.Keys.Delete) Then
            Call HandleCombo_Delkey(Me)
        End If
    End Sub

    Private Sub frmGiaoVien_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Combos must be filled before setValueToUI, or the SelectedValue assignments there find
        ' no matching items.
        Call LoadCombox()
        Call setValueToUI(mobjGiangVien)

        ' A user's department takes precedence: when ID_Bomon is set, only the department combo is
        ' locked and the faculty branch is skipped.
        If gobjUser.ID_Bomon > 0 Then
            cmbBoMon.SelectedValue = gobjUser.ID_Bomon
            cmbBoMon.Enabled = False
        ElseIf gobjUser.ID_khoa > 0 Then
            cmbKhoa.SelectedValue = gobjUser.ID_khoa
            cmbKhoa.Enabled = False
        End If
    End Sub

    Public Overloads Sub ShowDialog(ByVal objGiangVien As Entity.GiangVien)
        ' Stored before showing because Load reads it; passing Nothing leaves the controls at
        ' their designer defaults.
        mobjGiangVien = objGiangVien
        Me.ShowDialog()
    End Sub
    Public Function getValueFromUI() As Entity.GiangVien
        Dim objGiangVien As New Entity.GiangVien
        Try
            objGiangVien.Ma_cb = txtMaCanBo.Text.Trim
            objGiangVien.Ho_ten = txtHoTen.Text.Trim
            ' Gender is stored as 0 when rdbNam is checked and 1 otherwise, matching the test in
            ' setValueToUI.
            If rdbNam.Checked Then
                objGiangVien.ID_gioi_tinh = 0
            Else
                objGiangVien.ID_gioi_tinh = 1
            End If
            ' An unchecked picker stores DBNull.Value rather than a date; IIf evaluates both
            ' branches before choosing.
            objGiangVien.Ngay_sinh = IIf(dtpNgaySinh.Checked, dtpNgaySinh.Value.Date, DBNull.Value)
            ' CInt of an empty SelectedValue (Nothing) yields 0, so an unselected combo becomes ID
            ' 0.
            objGiangVien.ID_khoa = CInt(cmbKhoa.SelectedValue)
            objGiangVien.ID_hoc_ham = CInt(cmbHocHam.SelectedValue)
            objGiangVien.ID_hoc_vi = CInt(cmbHocVi.SelectedValue)
            objGiangVien.ID_chuc_danh = CInt(cmbChucDanh.SelectedValue)
            objGiangVien.ID_chuc_vu = CInt(cmbChucVu.SelectedValue)
            objGiangVien.Email = txtEmail.Text.Trim
            objGiangVien.So_dien_thoai = txtSo_dien_thoai.Text.Trim
            objGiangVien.Co_huu = chkCo_huu.Checked
            objGiangVien.Kiem_giang = chkKiem_giang.Checked
            objGiangVien.Thinh_giang = chkThinh_giang.Checked
        Catch ex As Exception
            ' On any conversion error the message is shown and the partly filled entity is still
            ' returned.
            Call Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
        Return objGiangVien
    End Function
    Public Sub setValueToUI(ByVal objGiangVien As Entity.GiangVien)
        Try
            If objGiangVien Is Nothing Then Exit Sub

            txtMaCanBo.Text = objGiangVien.Ma_cb
            txtHoTen.Text = objGiangVien.Ho_ten
            If objGiangVien.ID_gioi_tinh = 0 Then
                rdbNam.Checked = True
            Else
                rdbNu.Checked = True
            End If
            ' A DBNull date converts to an empty string, so a missing birth date leaves the picker
            ' unchecked.
            If objGiangVien.Ngay_sinh.ToString = "" Then
                dtpNgaySinh.Checked = False
            Else
                dtpNgaySinh.Value = CDate(objGiangVien.Ngay_sinh)
                dtpNgaySinh.Checked = True
            End If
            cmbKhoa.SelectedValue = objGiangVien.ID_khoa
            cmbHocHam.SelectedValue = objGiangVien.ID_hoc_ham
            cmbHocVi.SelectedValue = objGiangVien.ID_hoc_vi
            cmbChucDanh.SelectedValue = objGiangVien.ID_chuc_danh
            cmbChucVu.SelectedValue = objGiangVien.ID_chuc_vu
            txtEmail.Text = objGiangVien.Email
            txtSo_dien_thoai.Text = objGiangVien.So_dien_thoai
            chkCo_huu.Checked = objGiangVien.Co_huu
            chkThinh_giang.Checked = objGiangVien.Thinh_giang
            chkKiem_giang.Checked = objGiangVien.Kiem_giang
        Catch ex As Exception
            Call Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub
#End Region

#Region "Methor"
    Private LoaderCombobox As Boolean = False
    Public Sub LoadCombox()
        ' When LoaderCombobox is True the method returns without querying anything.
        If LoaderCombobox Then Exit Sub
        Dim objLop_DAL As New Business.Lop_BLL(gobjUser.dsID_lop)
        Dim objDanhMuc_DAL As New Business.DanhMuc_BLL()
        Dim objDataTable As New DataTable

        Dim strSql As String = ""

        'Khoa
        strSql = "SELECT ID_khoa, Ten_khoa FROM svKhoa WHERE 1=1 "
        If gobjUser.ID_khoa > 0 Then
            strSql &= (" AND ID_khoa=" & gobjUser.ID_khoa.ToString)
        End If
        objDataTable = objDanhMuc_DAL.DanhMuc_Load(strSql)
        Call FillCombo(cmbKhoa, objDataTable)

        'Bo mon
        strSql = "SELECT ID_bm, Bo_mon FROM tkbBoMon WHERE 1=1 "
        If gobjUser.ID_Bomon > 0 Then
            strSql &= (" AND ID_bm=" & gobjUser.ID_Bomon.ToString)
        End If
        objDataTable = objDanhMuc_DAL.DanhMuc_Load(strSql)
        Call FillCombo(cmbBoMon, objDataTable)


        'Hoc ham
        strSql = "SELECT ID_hoc_ham, Hoc_ham FROM tkbHocHam WHERE 1=1 "
        objDataTable = objDanhMuc_DAL.DanhMuc_Load(strSql)
        Call FillCombo(cmbHocHam, objDataTable)


        'Hoc vi
        strSql = "SELECT ID_hoc_vi, Hoc_vi FROM tkbHocVi WHERE 1=1 "
        objDataTable = objDanhMuc_DAL.DanhMuc_Load(strSql)
        Call FillCombo(cmbHocVi, objDataTable)

        'Chuc danh
        strSql = "SELECT ID_chuc_danh, Chuc_danh FROM tkbChucDanh WHERE 1=1 "
        objDataTable = objDanhMuc_DAL.DanhMuc_Load(strSql)
        Call FillCombo(cmbChucDanh, objDataTable)


        'Chuc vu
        strSql = "SELECT ID_chuc_vu, Chuc_vu FROM tkbChucVu WHERE 1=1 "
        objDataTable = objDanhMuc_DAL.DanhMuc_Load(strSql)
        Call FillCombo(cmbChucVu, objDataTable)

    End Sub
    Private Function ValidForm() As Boolean
        Dim strError As String = ""
        Dim RetValue As Boolean = True
        ErrorProvider1.Dispose()
        ' The ElseIf means only the first missing field of the code/name pair is flagged at once.
        If txtMaCanBo.Text = "" Then
            ErrorProvider1.SetError(txtMaCanBo, "Bạn phải mã cán bộ !")
            txtMaCanBo.Focus()
            RetValue = False
        ElseIf txtHoTen.Text = "" Then
            ErrorProvider1.SetError(txtHoTen, "Phải nhập tên cán bộ !")
            txtHoTen.Focus()
            RetValue = False
        End If

        ''Check Giang vien
        If cmbKhoa.Text = "" Then
            ErrorProvider1.SetError(cmbKhoa, "Phải chọn khoa cho giảng viên !")
            cmbKhoa.Focus()
            RetValue = False
        End If

        Return RetValue
    End Function
#End Region

    Private Sub frmGiaoVien_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
        ' The gradient runs at 90 degrees across the whole form, from gBgColor1 at the top to
        ' gBgColor2 at the bottom.
        Dim brush As Brush = New System.Drawing.Drawing2D.LinearGradientBrush(rect, gBgColor1, gBgColor2, 90.0F)

        CType(e.Graphics, Graphics).FillRectangle(brush, 0, 0, Me.Width, Me.Height)
        ' The brush is created on every paint, so it is disposed here to release its GDI+ handle.
        brush.Dispose()
    End Sub

End Class
