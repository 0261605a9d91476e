<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGiaoVien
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
        Me.components = New System.ComponentModel.Container
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.cmdAdd = New System.Windows.Forms.ToolStripButton
        Me.cmdClose = New System.Windows.Forms.ToolStripButton
        Me.cmbChucDanh = New System.Windows.Forms.ComboBox
        Me.cmbChucVu = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbKhoa = New System.Windows.Forms.ComboBox
        Me.txtMaCanBo = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtHoTen = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbHocHam = New System.Windows.Forms.ComboBox
        Me.cmbHocVi = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.rdbNam = New System.Windows.Forms.RadioButton
        Me.rdbNu = New System.Windows.Forms.RadioButton
        Me.dtpNgaySinh = New System.Windows.Forms.DateTimePicker
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtSo_dien_thoai = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkCo_huu = New System.Windows.Forms.CheckBox
        Me.chkThinh_giang = New System.Windows.Forms.CheckBox
        Me.chkKiem_giang = New System.Windows.Forms.CheckBox
        Me.lblBoMon = New System.Windows.Forms.Label
        Me.cmbBoMon = New System.Windows.Forms.ComboBox
        Me.ToolStrip1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.ToolStrip1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAdd, Me.cmdClose})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(635, 25)
        Me.ToolStrip1.TabIndex = 55
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmdAdd
        '
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.cmdAdd.Image = Global.GarviLin.UniCore.My.Resources.Resources.Save
        Me.cmdAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(53, 22)
        Me.cmdAdd.Text = "Lưu"
        '
        'cmdClose
        '
        Me.cmdClose.Image = Global.GarviLin.UniCore.My.Resources.Resources.Close
        Me.cmdClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(65, 22)
        Me.cmdClose.Text = "Thoát"
        '
        'cmbChucDanh
        '
        Me.cmbChucDanh.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChucDanh.Location = New System.Drawing.Point(111, 123)
        Me.cmbChucDanh.Name = "cmbChucDanh"
        Me.cmbChucDanh.Size = New System.Drawing.Size(210, 24)
        Me.cmbChucDanh.TabIndex = 6
        '
        'cmbChucVu
        '
        Me.cmbChucVu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChucVu.Location = New System.Drawing.Point(394, 124)
        Me.cmbChucVu.Name = "cmbChucVu"
        Me.cmbChucVu.Size = New System.Drawing.Size(210, 24)
        Me.cmbChucVu.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(286, 125)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 23)
        Me.Label8.TabIndex = 69
        Me.Label8.Text = "Chức vụ:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(3, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 23)
        Me.Label7.TabIndex = 67
        Me.Label7.Text = "Chức danh:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(303, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 23)
        Me.Label6.TabIndex = 65
        Me.Label6.Text = "Ngày sinh:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbKhoa
        '
        Me.cmbKhoa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKhoa.Location = New System.Drawing.Point(111, 93)
        Me.cmbKhoa.Name = "cmbKhoa"
        Me.cmbKhoa.Size = New System.Drawing.Size(210, 24)
        Me.cmbKhoa.TabIndex = 2
        '
        'txtMaCanBo
        '
        Me.txtMaCanBo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtMaCanBo.Location = New System.Drawing.Point(111, 35)
        Me.txtMaCanBo.MaxLength = 20
        Me.txtMaCanBo.Name = "txtMaCanBo"
        Me.txtMaCanBo.Size = New System.Drawing.Size(169, 23)
        Me.txtMaCanBo.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(0, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(105, 23)
        Me.Label5.TabIndex = 63
        Me.Label5.Text = "Mã cán bộ:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHoTen
        '
        Me.txtHoTen.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtHoTen.Location = New System.Drawing.Point(394, 35)
        Me.txtHoTen.MaxLength = 150
        Me.txtHoTen.Name = "txtHoTen"
        Me.txtHoTen.Size = New System.Drawing.Size(210, 23)
        Me.txtHoTen.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(323, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 23)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "Họ tên:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(34, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 23)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Giới tính:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(49, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 23)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Khoa:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(286, 35)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 23)
        Me.Label16.TabIndex = 74
        Me.Label16.Text = "(*)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(610, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 23)
        Me.Label4.TabIndex = 75
        Me.Label4.Text = "(*)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbHocHam
        '
        Me.cmbHocHam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHocHam.Location = New System.Drawing.Point(111, 153)
        Me.cmbHocHam.Name = "cmbHocHam"
        Me.cmbHocHam.Size = New System.Drawing.Size(210, 24)
        Me.cmbHocHam.TabIndex = 8
        '
        'cmbHocVi
        '
        Me.cmbHocVi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHocVi.Location = New System.Drawing.Point(394, 154)
        Me.cmbHocVi.Name = "cmbHocVi"
        Me.cmbHocVi.Size = New System.Drawing.Size(210, 24)
        Me.cmbHocVi.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(333, 155)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 23)
        Me.Label9.TabIndex = 79
        Me.Label9.Text = "Học vị:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(2, 154)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(102, 23)
        Me.Label10.TabIndex = 77
        Me.Label10.Text = "Học hàm:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rdbNam
        '
        Me.rdbNam.AutoSize = True
        Me.rdbNam.BackColor = System.Drawing.Color.Transparent
        Me.rdbNam.Checked = True
        Me.rdbNam.Location = New System.Drawing.Point(111, 64)
        Me.rdbNam.Name = "rdbNam"
        Me.rdbNam.Size = New System.Drawing.Size(54, 20)
        Me.rdbNam.TabIndex = 3
        Me.rdbNam.TabStop = True
        Me.rdbNam.Text = "Nam"
        Me.rdbNam.UseVisualStyleBackColor = False
        '
        'rdbNu
        '
        Me.rdbNu.AutoSize = True
        Me.rdbNu.BackColor = System.Drawing.Color.Transparent
        Me.rdbNu.Location = New System.Drawing.Point(178, 64)
        Me.rdbNu.Name = "rdbNu"
        Me.rdbNu.Size = New System.Drawing.Size(44, 20)
        Me.rdbNu.TabIndex = 4
        Me.rdbNu.TabStop = True
        Me.rdbNu.Text = "Nữ"
        Me.rdbNu.UseVisualStyleBackColor = False
        '
        'dtpNgaySinh
        '
        Me.dtpNgaySinh.Checked = False
        Me.dtpNgaySinh.CustomFormat = "dd/MM/yyyy"
        Me.dtpNgaySinh.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpNgaySinh.Location = New System.Drawing.Point(394, 65)
        Me.dtpNgaySinh.Name = "dtpNgaySinh"
        Me.dtpNgaySinh.ShowCheckBox = True
        Me.dtpNgaySinh.Size = New System.Drawing.Size(151, 23)
        Me.dtpNgaySinh.TabIndex = 5
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'txtEmail
        '
        Me.txtEmail.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtEmail.Location = New System.Drawing.Point(111, 183)
        Me.txtEmail.MaxLength = 100
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(169, 23)
        Me.txtEmail.TabIndex = 85
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(0, 183)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(105, 23)
        Me.Label11.TabIndex = 88
        Me.Label11.Text = "Email:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSo_dien_thoai
        '
        Me.txtSo_dien_thoai.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtSo_dien_thoai.Location = New System.Drawing.Point(394, 184)
        Me.txtSo_dien_thoai.MaxLength = 150
        Me.txtSo_dien_thoai.Name = "txtSo_dien_thoai"
        Me.txtSo_dien_thoai.Size = New System.Drawing.Size(210, 23)
        Me.txtSo_dien_thoai.TabIndex = 86
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(289, 183)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(98, 23)
        Me.Label12.TabIndex = 87
        Me.Label12.Text = "Điện thoại:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkCo_huu
        '
        Me.chkCo_huu.AutoSize = True
        Me.chkCo_huu.BackColor = System.Drawing.Color.Transparent
        Me.chkCo_huu.Location = New System.Drawing.Point(111, 212)
        Me.chkCo_huu.Name = "chkCo_huu"
        Me.chkCo_huu.Size = New System.Drawing.Size(75, 20)
        Me.chkCo_huu.TabIndex = 89
        Me.chkCo_huu.Text = "Cơ hữu"
        Me.chkCo_huu.UseVisualStyleBackColor = False
        '
        'chkThinh_giang
        '
        Me.chkThinh_giang.AutoSize = True
        Me.chkThinh_giang.BackColor = System.Drawing.Color.Transparent
        Me.chkThinh_giang.Location = New System.Drawing.Point(269, 212)
        Me.chkThinh_giang.Name = "chkThinh_giang"
        Me.chkThinh_giang.Size = New System.Drawing.Size(102, 20)
        Me.chkThinh_giang.TabIndex = 90
        Me.chkThinh_giang.Text = "Thỉnh giảng"
        Me.chkThinh_giang.UseVisualStyleBackColor = False
        '
        'chkKiem_giang
        '
        Me.chkKiem_giang.AutoSize = True
        Me.chkKiem_giang.BackColor = System.Drawing.Color.Transparent
        Me.chkKiem_giang.Location = New System.Drawing.Point(507, 212)
        Me.chkKiem_giang.Name = "chkKiem_giang"
        Me.chkKiem_giang.Size = New System.Drawing.Size(97, 20)
        Me.chkKiem_giang.TabIndex = 91
        Me.chkKiem_giang.Text = "Kiêm giảng"
        Me.chkKiem_giang.UseVisualStyleBackColor = False
        '
        'lblBoMon
        '
        Me.lblBoMon.BackColor = System.Drawing.Color.Transparent
        Me.lblBoMon.Location = New System.Drawing.Point(323, 95)
        Me.lblBoMon.Name = "lblBoMon"
        Me.lblBoMon.Size = New System.Drawing.Size(64, 23)
        Me.lblBoMon.TabIndex = 84
        Me.lblBoMon.Text = "Bộ môn:"
        Me.lblBoMon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbBoMon
        '
        Me.cmbBoMon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBoMon.Enabled = False
        Me.cmbBoMon.Location = New System.Drawing.Point(394, 94)
        Me.cmbBoMon.Name = "cmbBoMon"
        Me.cmbBoMon.Size = New System.Drawing.Size(210, 24)
        Me.cmbBoMon.TabIndex = 10
        '
        'frmGiaoVien
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(635, 242)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkKiem_giang)
        Me.Controls.Add(Me.chkThinh_giang)
        Me.Controls.Add(Me.chkCo_huu)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtSo_dien_thoai)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmbBoMon)
        Me.Controls.Add(Me.lblBoMon)
        Me.Controls.Add(Me.dtpNgaySinh)
        Me.Controls.Add(Me.rdbNu)
        Me.Controls.Add(Me.rdbNam)
        Me.Controls.Add(Me.cmbHocHam)
        Me.Controls.Add(Me.cmbHocVi)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.cmbChucDanh)
        Me.Controls.Add(Me.cmbChucVu)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmbKhoa)
        Me.Controls.Add(Me.txtMaCanBo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtHoTen)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmGiaoVien"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Thêm giảng viên"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Public WithEvents cmdAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbChucDanh As System.Windows.Forms.ComboBox
    Friend WithEvents cmbChucVu As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbKhoa As System.Windows.Forms.ComboBox
    Friend WithEvents txtMaCanBo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtHoTen As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbHocHam As System.Windows.Forms.ComboBox
    Friend WithEvents cmbHocVi As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents rdbNam As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNu As System.Windows.Forms.RadioButton
    Friend WithEvents dtpNgaySinh As System.Windows.Forms.DateTimePicker
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSo_dien_thoai As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkKiem_giang As System.Windows.Forms.CheckBox
    Friend WithEvents chkThinh_giang As System.Windows.Forms.CheckBox
    Friend WithEvents chkCo_huu As System.Windows.Forms.CheckBox
    Friend WithEvents cmbBoMon As System.Windows.Forms.ComboBox
    Friend WithEvents lblBoMon As System.Windows.Forms.Label
End Class
