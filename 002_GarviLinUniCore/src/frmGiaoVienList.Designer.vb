<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGiaoVienList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.cmbSave = New System.Windows.Forms.ToolStripButton
        Me.cmdAdd = New System.Windows.Forms.ToolStripButton
        Me.cmdEdit = New System.Windows.Forms.ToolStripButton
        Me.cmdDelete = New System.Windows.Forms.ToolStripButton
        Me.cmdBoMon = New System.Windows.Forms.ToolStripButton
        Me.cmdImportExcel = New System.Windows.Forms.ToolStripButton
        Me.cmdExportExcel = New System.Windows.Forms.ToolStripButton
        Me.cmdPrint = New System.Windows.Forms.ToolStripButton
        Me.cmdClose = New System.Windows.Forms.ToolStripButton
        Me.grdViewGiangVien = New System.Windows.Forms.DataGridView
        Me.cmbID_khoa = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbID_bm = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSo_sv = New System.Windows.Forms.Label
        Me.lblTong_so = New System.Windows.Forms.Label
        Me.chkThinh_giang = New System.Windows.Forms.CheckBox
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chkCo_huu = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtHo_ten = New System.Windows.Forms.TextBox
        Me.ID_cb = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ma_cb = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ho_ten = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ngay_sinh = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Gioi_tinh = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Email = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.So_dien_thoai = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ten_khoa = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Bo_mon = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Hoc_ham = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Hoc_vi = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Chuc_danh = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Chuc_vu = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Thinh_giang = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.He_so_luong = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.So_CMND = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ma_so_thue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.So_tai_khoan = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Chu_tai_khoan = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ToolStrip1.SuspendLayout()
        CType(Me.grdViewGiangVien, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.ToolStrip1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbSave, Me.cmdAdd, Me.cmdEdit, Me.cmdDelete, Me.cmdBoMon, Me.cmdImportExcel, Me.cmdExportExcel, Me.cmdPrint, Me.cmdClose})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(1112, 25)
        Me.ToolStrip1.TabIndex = 26
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmbSave
        '
        Me.cmbSave.Image = My.Resources.Resources.Save
        Me.cmbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmbSave.Name = "cmbSave"
        Me.cmbSave.Size = New System.Drawing.Size(53, 22)
        Me.cmbSave.Text = "Lưu"
        '
        'cmdAdd
        '
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.cmdAdd.Image = My.Resources.Resources.Add
        Me.cmdAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(64, 22)
        Me.cmdAdd.Text = "Thêm"
        '
        'cmdEdit
        '
        Me.cmdEdit.Image = My.Resources.Resources.Edit
        Me.cmdEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(54, 22)
        Me.cmdEdit.Text = "Sửa"
        '
        'cmdDelete
        '
        Me.cmdDelete.Image = My.Resources.Resources.Delete
        Me.cmdDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(52, 22)
        Me.cmdDelete.Text = "Xoá"
        '
        'cmdBoMon
        '
        Me.cmdBoMon.Image = My.Resources.Resources.Folder
        Me.cmdBoMon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdBoMon.Name = "cmdBoMon"
        Me.cmdBoMon.Size = New System.Drawing.Size(148, 22)
        Me.cmdBoMon.Text = "Môn học giảng dạy"
        '
        'cmdImportExcel
        '
        Me.cmdImportExcel.Image = My.Resources.Resources.Import
        Me.cmdImportExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdImportExcel.Name = "cmdImportExcel"
        Me.cmdImportExcel.Size = New System.Drawing.Size(150, 22)
        Me.cmdImportExcel.Text = "Nhập khẩu từ Excel"
        Me.cmdImportExcel.ToolTipText = "Nhóm môn tự chọn"
        '
        'cmdExportExcel
        '
        Me.cmdExportExcel.Image = My.Resources.Resources.Excel
        Me.cmdExportExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExportExcel.Name = "cmdExportExcel"
        Me.cmdExportExcel.Size = New System.Drawing.Size(93, 22)
        Me.cmdExportExcel.Text = "Xuất Excel"
        Me.cmdExportExcel.ToolTipText = "Nhóm môn tự chọn"
        '
        'cmdPrint
        '
        Me.cmdPrint.Image = My.Resources.Resources.Print
        Me.cmdPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(109, 22)
        Me.cmdPrint.Text = "In danh sách"
        '
        'cmdClose
        '
        Me.cmdClose.Image = My.Resources.Resources.Close
        Me.cmdClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(65, 22)
        Me.cmdClose.Text = "Thoát"
        '
        'grdViewGiangVien
        '
        Me.grdViewGiangVien.AllowUserToAddRows = False
        Me.grdViewGiangVien.AllowUserToDeleteRows = False
        Me.grdViewGiangVien.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdViewGiangVien.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdViewGiangVien.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdViewGiangVien.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID_cb, Me.Ma_cb, Me.Ho_ten, Me.Ngay_sinh, Me.Gioi_tinh, Me.Email, Me.So_dien_thoai, Me.Ten_khoa, Me.Bo_mon, Me.Hoc_ham, Me.Hoc_vi, Me.Chuc_danh, Me.Chuc_vu, Me.Thinh_giang, Me.He_so_luong, Me.So_CMND, Me.Ma_so_thue, Me.So_tai_khoan, Me.Chu_tai_khoan})
        Me.grdViewGiangVien.Location = New System.Drawing.Point(0, 60)
        Me.grdViewGiangVien.Name = "grdViewGiangVien"
        Me.grdViewGiangVien.RowHeadersWidth = 30
        Me.grdViewGiangVien.Size = New System.Drawing.Size(1110, 504)
        Me.grdViewGiangVien.TabIndex = 27
        '
        'cmbID_khoa
        '
        Me.cmbID_khoa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbID_khoa.Location = New System.Drawing.Point(58, 30)
        Me.cmbID_khoa.Name = "cmbID_khoa"
        Me.cmbID_khoa.Size = New System.Drawing.Size(193, 24)
        Me.cmbID_khoa.TabIndex = 33
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(3, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 24)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Khoa:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbID_bm
        '
        Me.cmbID_bm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbID_bm.Location = New System.Drawing.Point(327, 30)
        Me.cmbID_bm.Name = "cmbID_bm"
        Me.cmbID_bm.Size = New System.Drawing.Size(182, 24)
        Me.cmbID_bm.TabIndex = 35
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(259, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 24)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Bộ môn:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSo_sv
        '
        Me.txtSo_sv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSo_sv.BackColor = System.Drawing.Color.Transparent
        Me.txtSo_sv.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txtSo_sv.ForeColor = System.Drawing.Color.Maroon
        Me.txtSo_sv.Location = New System.Drawing.Point(1050, 30)
        Me.txtSo_sv.Name = "txtSo_sv"
        Me.txtSo_sv.Size = New System.Drawing.Size(54, 24)
        Me.txtSo_sv.TabIndex = 42
        Me.txtSo_sv.Text = "0"
        Me.txtSo_sv.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTong_so
        '
        Me.lblTong_so.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTong_so.BackColor = System.Drawing.Color.Transparent
        Me.lblTong_so.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.lblTong_so.Location = New System.Drawing.Point(881, 30)
        Me.lblTong_so.Name = "lblTong_so"
        Me.lblTong_so.Size = New System.Drawing.Size(163, 24)
        Me.lblTong_so.TabIndex = 41
        Me.lblTong_so.Text = "Tổng số:"
        Me.lblTong_so.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkThinh_giang
        '
        Me.chkThinh_giang.AutoSize = True
        Me.chkThinh_giang.BackColor = System.Drawing.Color.Transparent
        Me.chkThinh_giang.Location = New System.Drawing.Point(734, 32)
        Me.chkThinh_giang.Name = "chkThinh_giang"
        Me.chkThinh_giang.Size = New System.Drawing.Size(121, 20)
        Me.chkThinh_giang.TabIndex = 46
        Me.chkThinh_giang.Text = "GV thỉnh giảng"
        Me.chkThinh_giang.UseVisualStyleBackColor = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "ID_cb"
        Me.DataGridViewTextBoxColumn1.HeaderText = "ID cán bộ"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Visible = False
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Ma_cb"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTextBoxColumn2.HeaderText = "Mã cán bộ"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Ho_ten"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Họ và tên"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 250
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 250
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Ngay_sinh"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTextBoxColumn4.HeaderText = "Ngày sinh"
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "Hoc_ham"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn5.HeaderText = "Học hàm"
        Me.DataGridViewTextBoxColumn5.MinimumWidth = 125
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 125
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "Hoc_vi"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Học vị"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 120
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 120
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "Chuc_danh"
        Me.DataGridViewTextBoxColumn7.HeaderText = "Chức danh"
        Me.DataGridViewTextBoxColumn7.MinimumWidth = 110
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Width = 110
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "Chuc_vu"
        Me.DataGridViewTextBoxColumn8.HeaderText = "Chức vụ"
        Me.DataGridViewTextBoxColumn8.MinimumWidth = 120
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Width = 120
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "ID_mon"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.DataGridViewTextBoxColumn9.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn9.HeaderText = "ID môn"
        Me.DataGridViewTextBoxColumn9.MinimumWidth = 120
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.Visible = False
        Me.DataGridViewTextBoxColumn9.Width = 120
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "Ky_hieu"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.DataGridViewTextBoxColumn10.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn10.HeaderText = "Mã học phần"
        Me.DataGridViewTextBoxColumn10.MinimumWidth = 120
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.Width = 120
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "Ten_mon"
        Me.DataGridViewTextBoxColumn11.HeaderText = "Tên học phần"
        Me.DataGridViewTextBoxColumn11.MinimumWidth = 500
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        Me.DataGridViewTextBoxColumn11.Width = 500
        '
        'chkCo_huu
        '
        Me.chkCo_huu.AutoSize = True
        Me.chkCo_huu.BackColor = System.Drawing.Color.Transparent
        Me.chkCo_huu.Location = New System.Drawing.Point(861, 32)
        Me.chkCo_huu.Name = "chkCo_huu"
        Me.chkCo_huu.Size = New System.Drawing.Size(96, 20)
        Me.chkCo_huu.TabIndex = 52
        Me.chkCo_huu.Text = "GV cơ hữu"
        Me.chkCo_huu.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(517, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 24)
        Me.Label5.TabIndex = 117
        Me.Label5.Text = "Họ tên:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHo_ten
        '
        Me.txtHo_ten.Location = New System.Drawing.Point(584, 31)
        Me.txtHo_ten.Name = "txtHo_ten"
        Me.txtHo_ten.Size = New System.Drawing.Size(145, 23)
        Me.txtHo_ten.TabIndex = 116
        '
        'ID_cb
        '
        Me.ID_cb.DataPropertyName = "ID_cb"
        Me.ID_cb.HeaderText = "ID cán bộ"
        Me.ID_cb.Name = "ID_cb"
        Me.ID_cb.ReadOnly = True
        Me.ID_cb.Visible = False
        '
        'Ma_cb
        '
        Me.Ma_cb.DataPropertyName = "Ma_cb"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Ma_cb.DefaultCellStyle = DataGridViewCellStyle6
        Me.Ma_cb.HeaderText = "Mã cán bộ"
        Me.Ma_cb.MinimumWidth = 80
        Me.Ma_cb.Name = "Ma_cb"
        Me.Ma_cb.ReadOnly = True
        Me.Ma_cb.Width = 80
        '
        'Ho_ten
        '
        Me.Ho_ten.DataPropertyName = "Ho_ten"
        Me.Ho_ten.HeaderText = "Họ và tên"
        Me.Ho_ten.MinimumWidth = 170
        Me.Ho_ten.Name = "Ho_ten"
        Me.Ho_ten.Width = 170
        '
        'Ngay_sinh
        '
        Me.Ngay_sinh.DataPropertyName = "Ngay_sinh"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Ngay_sinh.DefaultCellStyle = DataGridViewCellStyle7
        Me.Ngay_sinh.HeaderText = "Ngày sinh"
        Me.Ngay_sinh.MinimumWidth = 80
        Me.Ngay_sinh.Name = "Ngay_sinh"
        Me.Ngay_sinh.Width = 80
        '
        'Gioi_tinh
        '
        Me.Gioi_tinh.DataPropertyName = "Gioi_tinh"
        Me.Gioi_tinh.HeaderText = "Giới tính"
        Me.Gioi_tinh.Name = "Gioi_tinh"
        Me.Gioi_tinh.Width = 50
        '
        'Email
        '
        Me.Email.DataPropertyName = "Email"
        Me.Email.HeaderText = "Email"
        Me.Email.MinimumWidth = 50
        Me.Email.Name = "Email"
        Me.Email.Width = 80
        '
        'So_dien_thoai
        '
        Me.So_dien_thoai.DataPropertyName = "So_dien_thoai"
        Me.So_dien_thoai.HeaderText = "Điện thoại"
        Me.So_dien_thoai.MinimumWidth = 50
        Me.So_dien_thoai.Name = "So_dien_thoai"
        Me.So_dien_thoai.Width = 80
        '
        'Ten_khoa
        '
        Me.Ten_khoa.DataPropertyName = "Ten_khoa"
        Me.Ten_khoa.HeaderText = "Tên khoa"
        Me.Ten_khoa.Name = "Ten_khoa"
        Me.Ten_khoa.ReadOnly = True
        '
        'Bo_mon
        '
        Me.Bo_mon.DataPropertyName = "Bo_mon"
        Me.Bo_mon.HeaderText = "Bộ môn"
        Me.Bo_mon.Name = "Bo_mon"
        Me.Bo_mon.ReadOnly = True
        '
        'Hoc_ham
        '
        Me.Hoc_ham.DataPropertyName = "Hoc_ham"
        Me.Hoc_ham.HeaderText = "Học hàm"
        Me.Hoc_ham.MinimumWidth = 100
        Me.Hoc_ham.Name = "Hoc_ham"
        '
        'Hoc_vi
        '
        Me.Hoc_vi.DataPropertyName = "Hoc_vi"
        Me.Hoc_vi.HeaderText = "Học vị"
        Me.Hoc_vi.MinimumWidth = 100
        Me.Hoc_vi.Name = "Hoc_vi"
        '
        'Chuc_danh
        '
        Me.Chuc_danh.DataPropertyName = "Chuc_danh"
        Me.Chuc_danh.HeaderText = "Chức danh"
        Me.Chuc_danh.MinimumWidth = 110
        Me.Chuc_danh.Name = "Chuc_danh"
        Me.Chuc_danh.Width = 110
        '
        'Chuc_vu
        '
        Me.Chuc_vu.DataPropertyName = "Chuc_vu"
        Me.Chuc_vu.HeaderText = "Chức vụ"
        Me.Chuc_vu.MinimumWidth = 120
        Me.Chuc_vu.Name = "Chuc_vu"
        Me.Chuc_vu.Width = 120
        '
        'Thinh_giang
        '
        Me.Thinh_giang.DataPropertyName = "Thinh_giang"
        Me.Thinh_giang.HeaderText = "Thỉnh giảng"
        Me.Thinh_giang.MinimumWidth = 50
        Me.Thinh_giang.Name = "Thinh_giang"
        Me.Thinh_giang.Width = 60
        '
        'He_so_luong
        '
        Me.He_so_luong.DataPropertyName = "He_so_luong"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "N2"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.He_so_luong.DefaultCellStyle = DataGridViewCellStyle8
        Me.He_so_luong.HeaderText = "Hệ số lương"
        Me.He_so_luong.Name = "He_so_luong"
        Me.He_so_luong.Visible = False
        Me.He_so_luong.Width = 60
        '
        'So_CMND
        '
        Me.So_CMND.DataPropertyName = "So_CMND"
        Me.So_CMND.HeaderText = "Số CMND"
        Me.So_CMND.Name = "So_CMND"
        Me.So_CMND.Visible = False
        '
        'Ma_so_thue
        '
        Me.Ma_so_thue.DataPropertyName = "Ma_so_thue"
        Me.Ma_so_thue.HeaderText = "Mã số thuế"
        Me.Ma_so_thue.Name = "Ma_so_thue"
        Me.Ma_so_thue.Visible = False
        '
        'So_tai_khoan
        '
        Me.So_tai_khoan.DataPropertyName = "So_tai_khoan"
        Me.So_tai_khoan.HeaderText = "Số tài khoản"
        Me.So_tai_khoan.Name = "So_tai_khoan"
        Me.So_tai_khoan.Visible = False
        Me.So_tai_khoan.Width = 120
        '
        'Chu_tai_khoan
        '
        Me.Chu_tai_khoan.DataPropertyName = "Chu_tai_khoan"
        Me.Chu_tai_khoan.HeaderText = "Chủ tài khoản"
        Me.Chu_tai_khoan.Name = "Chu_tai_khoan"
        Me.Chu_tai_khoan.Visible = False
        Me.Chu_tai_khoan.Width = 160
        '
        'frmGiaoVienList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1112, 566)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtHo_ten)
        Me.Controls.Add(Me.chkCo_huu)
        Me.Controls.Add(Me.chkThinh_giang)
        Me.Controls.Add(Me.txtSo_sv)
        Me.Controls.Add(Me.lblTong_so)
        Me.Controls.Add(Me.cmbID_bm)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbID_khoa)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grdViewGiangVien)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.KeyPreview = True
        Me.Name = "frmGiaoVienList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Danh sách giảng viên"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.grdViewGiangVien, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Public WithEvents cmdAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents grdViewGiangVien As System.Windows.Forms.DataGridView
    Friend WithEvents cmbID_khoa As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbID_bm As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSo_sv As System.Windows.Forms.Label
    Friend WithEvents lblTong_so As System.Windows.Forms.Label
    Friend WithEvents cmbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkThinh_giang As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExportExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkCo_huu As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBoMon As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdImportExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtHo_ten As System.Windows.Forms.TextBox
    Friend WithEvents ID_cb As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ma_cb As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ho_ten As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ngay_sinh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Gioi_tinh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Email As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents So_dien_thoai As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ten_khoa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Bo_mon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Hoc_ham As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Hoc_vi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Chuc_danh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Chuc_vu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Thinh_giang As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents He_so_luong As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents So_CMND As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ma_so_thue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents So_tai_khoan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Chu_tai_khoan As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
