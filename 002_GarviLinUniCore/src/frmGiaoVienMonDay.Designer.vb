<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGiaoVienMonDay
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkAll_mon_gv = New System.Windows.Forms.CheckBox
        Me.lblTongSoMon = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.grdViewMonDay = New System.Windows.Forms.DataGridView
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Ky_hieu = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ten_mon = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grdViewMon = New System.Windows.Forms.DataGridView
        Me.Chon = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chkAll_mon = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtTen_mon = New System.Windows.Forms.TextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.cmdAdd = New System.Windows.Forms.ToolStripButton
        Me.cmdDelete = New System.Windows.Forms.ToolStripButton
        Me.cmdClose = New System.Windows.Forms.ToolStripButton
        Me.GroupBox2.SuspendLayout()
        CType(Me.grdViewMonDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdViewMon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAll_mon_gv
        '
        Me.chkAll_mon_gv.AutoSize = True
        Me.chkAll_mon_gv.BackColor = System.Drawing.Color.Transparent
        Me.chkAll_mon_gv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAll_mon_gv.Location = New System.Drawing.Point(39, 263)
        Me.chkAll_mon_gv.Name = "chkAll_mon_gv"
        Me.chkAll_mon_gv.Size = New System.Drawing.Size(100, 20)
        Me.chkAll_mon_gv.TabIndex = 117
        Me.chkAll_mon_gv.Text = "Chọn tất cả"
        Me.chkAll_mon_gv.UseVisualStyleBackColor = False
        '
        'lblTongSoMon
        '
        Me.lblTongSoMon.BackColor = System.Drawing.Color.Transparent
        Me.lblTongSoMon.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTongSoMon.ForeColor = System.Drawing.Color.Maroon
        Me.lblTongSoMon.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTongSoMon.Location = New System.Drawing.Point(621, 264)
        Me.lblTongSoMon.Name = "lblTongSoMon"
        Me.lblTongSoMon.Size = New System.Drawing.Size(34, 20)
        Me.lblTongSoMon.TabIndex = 113
        Me.lblTongSoMon.Text = "0"
        Me.lblTongSoMon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(417, 264)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(198, 20)
        Me.Label3.TabIndex = 112
        Me.Label3.Text = "Tổng số môn giảng dạy:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.grdViewMonDay)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 290)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(694, 192)
        Me.GroupBox2.TabIndex = 119
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Danh sách môn giảng dạy của giảng viên"
        '
        'grdViewMonDay
        '
        Me.grdViewMonDay.AllowUserToAddRows = False
        Me.grdViewMonDay.AllowUserToDeleteRows = False
        Me.grdViewMonDay.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdViewMonDay.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdViewMonDay.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.Ky_hieu, Me.Ten_mon})
        Me.grdViewMonDay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdViewMonDay.Location = New System.Drawing.Point(3, 19)
        Me.grdViewMonDay.Name = "grdViewMonDay"
        Me.grdViewMonDay.RowHeadersVisible = False
        Me.grdViewMonDay.Size = New System.Drawing.Size(688, 170)
        Me.grdViewMonDay.TabIndex = 36
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.DataPropertyName = "Chon"
        Me.DataGridViewCheckBoxColumn1.FalseValue = "False"
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Chọn"
        Me.DataGridViewCheckBoxColumn1.MinimumWidth = 60
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.TrueValue = "True"
        Me.DataGridViewCheckBoxColumn1.Width = 60
        '
        'Ky_hieu
        '
        Me.Ky_hieu.DataPropertyName = "Ky_hieu"
        Me.Ky_hieu.HeaderText = "Ký hiệu"
        Me.Ky_hieu.MinimumWidth = 100
        Me.Ky_hieu.Name = "Ky_hieu"
        Me.Ky_hieu.ReadOnly = True
        '
        'Ten_mon
        '
        Me.Ten_mon.DataPropertyName = "Ten_mon"
        Me.Ten_mon.HeaderText = "Tên học phần"
        Me.Ten_mon.MinimumWidth = 500
        Me.Ten_mon.Name = "Ten_mon"
        Me.Ten_mon.ReadOnly = True
        Me.Ten_mon.Width = 500
        '
        'grdViewMon
        '
        Me.grdViewMon.AllowUserToAddRows = False
        Me.grdViewMon.AllowUserToDeleteRows = False
        Me.grdViewMon.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdViewMon.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdViewMon.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Chon, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.grdViewMon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdViewMon.Location = New System.Drawing.Point(3, 19)
        Me.grdViewMon.Name = "grdViewMon"
        Me.grdViewMon.RowHeadersVisible = False
        Me.grdViewMon.Size = New System.Drawing.Size(691, 179)
        Me.grdViewMon.TabIndex = 45
        '
        'Chon
        '
        Me.Chon.DataPropertyName = "Chon"
        Me.Chon.FalseValue = "False"
        Me.Chon.HeaderText = "Chọn"
        Me.Chon.MinimumWidth = 60
        Me.Chon.Name = "Chon"
        Me.Chon.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Chon.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Chon.TrueValue = "True"
        Me.Chon.Width = 60
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Ky_hieu"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Ký hiệu"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Ten_mon"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Tên học phần"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 500
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 500
        '
        'chkAll_mon
        '
        Me.chkAll_mon.AutoSize = True
        Me.chkAll_mon.BackColor = System.Drawing.Color.Transparent
        Me.chkAll_mon.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAll_mon.Location = New System.Drawing.Point(39, 29)
        Me.chkAll_mon.Name = "chkAll_mon"
        Me.chkAll_mon.Size = New System.Drawing.Size(100, 20)
        Me.chkAll_mon.TabIndex = 118
        Me.chkAll_mon.Text = "Chọn tất cả"
        Me.chkAll_mon.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.grdViewMon)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(12, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(697, 201)
        Me.GroupBox1.TabIndex = 116
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Danh sách môn học"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(264, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 23)
        Me.Label5.TabIndex = 115
        Me.Label5.Text = "Ký hiệu, tên học phần:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTen_mon
        '
        Me.txtTen_mon.Location = New System.Drawing.Point(430, 28)
        Me.txtTen_mon.Name = "txtTen_mon"
        Me.txtTen_mon.Size = New System.Drawing.Size(245, 23)
        Me.txtTen_mon.TabIndex = 114
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.ToolStrip1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAdd, Me.cmdDelete, Me.cmdClose})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(716, 25)
        Me.ToolStrip1.TabIndex = 120
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmdAdd
        '
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.cmdAdd.Image = My.Resources.Resources.Add
        Me.cmdAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(95, 22)
        Me.cmdAdd.Text = "Thêm môn"
        '
        'cmdDelete
        '
        Me.cmdDelete.Image = My.Resources.Resources.Delete
        Me.cmdDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(83, 22)
        Me.cmdDelete.Text = "Xoá môn"
        '
        'cmdClose
        '
        Me.cmdClose.Image = My.Resources.Resources.Close
        Me.cmdClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(65, 22)
        Me.cmdClose.Text = "Thoát"
        '
        'frmGiaoVienMonDay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(716, 485)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.chkAll_mon_gv)
        Me.Controls.Add(Me.lblTongSoMon)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.chkAll_mon)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtTen_mon)
        Me.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Name = "frmGiaoVienMonDay"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Giảng viên môn dạy"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.grdViewMonDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdViewMon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkAll_mon_gv As System.Windows.Forms.CheckBox
    Friend WithEvents lblTongSoMon As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents grdViewMonDay As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Ky_hieu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ten_mon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grdViewMon As System.Windows.Forms.DataGridView
    Friend WithEvents Chon As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkAll_mon As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTen_mon As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Public WithEvents cmdAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripButton
End Class
