' Imports lecturer records from an Excel workbook into the lecturer tables through GiangVien_BLL.
' The open button lists the workbook's sheets in cmbChonFile, and picking a sheet loads its rows
' into grdViewBienLai. Save filters those rows, resolves text columns to IDs in
' CapNhatIDGiangVien, then updates rows whose staff code matched an existing lecturer and inserts
' the rest, linking each one to its department. The Loader flag is shared by Load, the open button
' and the sheet combo so that the combo handler only runs once loading is finished and never
' re-enters itself.
Imports GarviLin.UniLibrary
Imports GarviLin.UniCore.Business
Imports GarviLin.UniCore.Entity
Public Class frmGiaoVienImportExcel
   ''' <summary>
   ''' Gate for cmbChonFile_SelectedIndexChanged: False during form construction and while a sheet
   ''' is being loaded into the grid, True otherwise.
   ''' </summary>
   Dim Loader As Boolean = False
   ''' <summary>
   ''' Full path of the workbook picked in cmdOpen_Click; the sheet combo handler does nothing while
   ''' it is blank.
   ''' </summary>
   Dim xlsFileName As String = ""
   Dim mHoc_ky As Integer = 0
   Dim mNam_hoc As String = ""
   Dim mLan_thu As Integer = 0
   Dim mTu_ngay As Date = Now
   Dim mDen_ngay As Date = Now
   Dim Don_vi_su_dung As String = ""

   ''' <summary>
   ''' Stores the term, school year and attempt number in the fields before showing the form
   ''' modally, so callers should use this overload rather than the base ShowDialog.
   ''' </summary>
   Public Overloads Sub ShowDialog(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Lan_thu As Integer)
      mHoc_ky = Hoc_ky
      mNam_hoc = Nam_hoc
      mLan_thu = Lan_thu

      Me.ShowDialog()
   End Sub

   Private Sub frmNhapDiemExcel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Call getFont(cmbFont)
      cmbFont.SelectedIndex = 0

      ' AutoGenerateColumns lets the grid take whatever headers the chosen sheet has, since the
      ' template's columns are not fixed here.
      Call SetUpDataGridView(grdViewBienLai)
      grdViewBienLai.AutoGenerateColumns = True
      grdViewBienLai.AutoResizeColumns()

      ' Only the save button is passed to the shared permission routine; the other slots are
      ' Nothing.
      SetQuyenTruyCap(Nothing, cmdSave, Nothing, Nothing)
      ' Set last so the sheet combo ignores any index changes raised while the form is still being
      ' set up.
      Loader = True
   End Sub

   Private Sub frmNhapDiemExcel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
      Dim mRectandle As New Rectangle(0, 0, Me.Width, Me.Height)
      ' A 90-degree angle makes the gradient run vertically from gBgColor1 to gBgColor2 across the
      ' whole form; the brush is created on every paint, so it is disposed right after use.
      Dim mBrush As Brush : mBrush = New System.Drawing.Drawing2D.LinearGradientBrush(mRectandle, gBgColor1, gBgColor2, 90)
      e.Graphics.FillRectangle(mBrush, 0, 0, Me.Width, Me.Height)
      mBrush.Dispose()
   End Sub

   Private Sub frmNhapDiemExcel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
      ' Delete-key handling is handed to the shared HandleCombo_Delkey routine for all controls on
      ' this form.
      If e.KeyCode = Keys.Delete Then HandleCombo_Delkey(Me)
   End Sub
   Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
      With dlgOpenFile
         .Filter = "Tệp file Excel|*.xlsx"
         .FilterIndex = 1
         .RestoreDirectory = True
      End With
      ' A cancelled dialog leaves the previous file, sheet list and grid untouched.
      If dlgOpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then
         Me.Cursor = Cursors.WaitCursor
         xlsFileName = dlgOpenFile.FileName
         Try
            Dim oExcel As New ExportToExcel()
            Dim dtTableName As DataTable : dtTableName = oExcel.GetSheetNameTable(xlsFileName)

            ' Setting SelectedIndex to 0 fires cmbChonFile_SelectedIndexChanged, and Loader is
            ' already True from Load, so the first sheet is loaded into the grid at once.
            FillCombo(cmbChonFile, dtTableName.DefaultView, "SheetName", "SheetName1")
            cmbChonFile.SelectedIndex = 0
            Loader = True
         Catch ex As Exception
            Call Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
         End Try
         Me.Cursor = Cursors.Default

      End If
   End Sub
   Private Sub cmbChonFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChonFile.SelectedIndexChanged
      If Not Loader Then Exit Sub
      If cmbChonFile.SelectedIndex < 0 Then Exit Sub
      Me.Cursor = Cursors.WaitCursor
      If xlsFileName.Trim <> "" Then
         Try
            ' Cleared while the grid is rebound so that index changes raised during loading do not
            ' run this handler again; both the success path and the Catch set it back to True.
            Loader = False
            grdViewBienLai.DataSource = Nothing
            Dim oExcel As New ExportToExcel()
            Dim dtBienLai As New DataTable()
            ' The sheet is picked by the combo's display text, so the sheet name shown must match
            ' the workbook exactly.
            dtBienLai = oExcel.GetDataTable(xlsFileName, cmbChonFile.Text, 1)
            grdViewBienLai.DataSource = dtBienLai
            Loader = True
         Catch ex As Exception
            Loader = True
            Call Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
         End Try
      End If
      Me.Cursor = Cursors.Default
   End Sub
   Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
      Me.Close()
   End Sub
   Private Sub cmdFontFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      If cmbFont.Text <> "" Then
         ' Converts the grid's bound data in place to the font chosen in cmbFont; a font must be
         ' chosen and a sheet must already be loaded.
         If Not grdViewBienLai.DataSource Is Nothing Then
            Me.Cursor = Cursors.WaitCursor
            With grdViewBienLai
               Convert_font(cmbFont.Text, .DataSource)
            End With
            Me.Cursor = Cursors.Default
         Else
            Call Thongbao("Không có dữ liệu để chuyển đổi, bạn hãy mở file dữ liệu để chuyển đổi ", MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
         End If
      Else
         Call Thongbao("Bạn hãy chọn font chữ của file dữ liệu nguồn !", MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
         cmbFont.Focus()
      End If

   End Sub
   Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
      Try
         ''1. Cập nhật ID Cán bộ, khoa, bộ môn cho tất cả học sinh 
         ''   
         ''2. Cập nhật ID Đối tượng giảng viên hoặc ID Sinh viên khác
         '' 

         Dim mNewID As Integer, mEditID As Integer
         Dim clsGiangVien As New GiangVien_BLL
         Dim dt, mNew As DataTable
         ' The grid's bound table is used directly, so the ID columns that CapNhatIDGiangVien adds
         ' also become part of the grid's data.
         dt = grdViewBienLai.DataSource
         Dim bDat_mon As Boolean

         bDat_mon = False

         Me.Cursor = Cursors.WaitCursor
         '1.Cập nhật dữ liệu giảng viên: Nếu có giảng viên đã có ID cập nhật thông tin, # giảng viên mới thì Tạo mới
         'Cập nhật ID Cán bộ, khoa, bộ môn cho tất cả học sinh hoặc sinh viên 
         dt.DefaultView.RowFilter = "Ho_ten<>'' AND Ho_ten<>'Họ tên (*)'"
         ' Returns the same view, and .Table is the same table, so dt.DefaultView below still
         ' carries the filter set above.
         dt = Me.CapNhatIDGiangVien(dt.DefaultView).Table

         For i As Integer = 0 To dt.DefaultView.Count - 1
            Dim mGiangVien As New GiangVien
            If dt.DefaultView(i).Item("Ho_ten").ToString <> "" Then

               If dt.Columns.Contains("Ma_can_bo").ToString Then mGiangVien.Ma_cb = dt.DefaultView(i).Item("Ma_can_bo").ToString
               If dt.Columns.Contains("Ho_ten") Then mGiangVien.Ho_ten = dt.DefaultView(i).Item("Ho_ten").ToString
               ' The birth date is stored only when the cell parses as a date; blank or
               ' unparseable cells become DBNull.
               If dt.Columns.Contains("Ngay_sinh") AndAlso dt.DefaultView(i).Item("Ngay_sinh").ToString <> "" Then
                  If IsDate(dt.DefaultView(i).Item("Ngay_sinh").ToString) Then
                     mGiangVien.Ngay_sinh = CType(dt.DefaultView(i).Item("Ngay_sinh").ToString, Date)
                  Else
                     mGiangVien.Ngay_sinh = DBNull.Value
                  End If
               Else
                  mGiangVien.Ngay_sinh = DBNull.Value
               End If
               If dt.Columns.Contains("Email") Then mGiangVien.Email = dt.DefaultView(i).Item("Email").ToString
               If dt.Columns.Contains("So_dien_thoai") Then mGiangVien.So_dien_thoai = dt.DefaultView(i).Item("So_dien_thoai").ToString
               ' These ID columns always exist at this point because CapNhatIDGiangVien adds any
               ' that are missing and fills every filtered row, so they need no Contains check.
               mGiangVien.ID_chuc_danh = dt.DefaultView(i).Item("ID_chuc_danh")
               mGiangVien.ID_chuc_vu = dt.DefaultView(i).Item("ID_chuc_vu")
               mGiangVien.ID_hoc_ham = dt.DefaultView(i).Item("ID_hoc_ham")
               mGiangVien.ID_hoc_vi = dt.DefaultView(i).Item("ID_hoc_vi")
               mGiangVien.ID_khoa = dt.DefaultView(i).Item("ID_khoa")
               mGiangVien.ID_gioi_tinh = dt.DefaultView(i).Item("ID_gioi_tinh")
               mGiangVien.ID_cb = dt.DefaultView(i).Item("ID_cb")
               ' Visiting-lecturer status is set only for a cell of "1" or "x"/"X" (trimmed); any
               ' other value leaves the entity's default.
               If dt.Columns.Contains("Thinh_giang") Then
                  If dt.DefaultView(i).Item("Thinh_giang").ToString.Trim = "1" Or dt.DefaultView(i).Item("Thinh_giang").ToString.Trim.ToUpper = "X" Then mGiangVien.Thinh_giang = True
               End If

               ' ID_cb is 0 when the staff code was blank, so such rows are always inserted. Rows
               ' with a matched code update the existing lecturer and its department link.
               If dt.DefaultView(i).Item("ID_cb") > 0 Then
                  clsGiangVien.Update_GiangVien(mGiangVien)
                  clsGiangVien.Update_GiangVien_BoMon(mGiangVien.ID_cb, dt.DefaultView(i).Item("ID_bm"))
                  mEditID = mEditID + 1
               Else
                  clsGiangVien.Insert_GiangVien(mGiangVien)
                  ' The new lecturer's ID is taken as the current maximum ID right after the
                  ' insert, and is then used to attach the department.
                  clsGiangVien.Update_GiangVien_BoMon(clsGiangVien.GetMaxID_GiangVien, dt.DefaultView(i).Item("ID_bm"))

                  mNewID = mNewID + 1
               End If

            End If
         Next i

         '3. Thông báo thành công
         Me.Cursor = Cursors.Default
         If mEditID > 0 Or mNewID > 0 Then
            ' Tag is set to "1" only when at least one row was inserted or updated.
            Me.Tag = "1"
            Thongbao("Đã thêm mới " & mNewID.ToString & " giảng viên và cập nhật dữ liệu " & mEditID.ToString & " giảng viên thành công !", MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
         Else
            Thongbao("Không có dữ liệu giảng viên được thêm mới hoặc cập nhật !", MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
         End If
      Catch ex As Exception
         Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
      End Try
   End Sub
   Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
      Dim currentDir = System.IO.Directory.GetCurrentDirectory
      Dim filename = New ProcessStartInfo
      ' The template path is built from the process's current working directory, not the
      ' executable's folder, and is opened with the shell's default handler for .xlsx.
      System.Diagnostics.Process.Start(currentDir & "\FileMauGiangVienImportExcel.xlsx")

   End Sub
   ''' <summary>
   ''' Adds the eight ID columns to the view's underlying table when missing, then overwrites them
   ''' for every row in the view. Unknown or blank text gives 0, and gender gives -1, so the save
   ''' loop can read each column without null checks.
   ''' </summary>
   Private Function CapNhatIDGiangVien(ByRef dvGiangVien As DataView) As DataView
      Dim clsGiangVien As New GiangVien_BLL
      Dim mID As Integer = 0, dt_HocHam, dt_HocVi, dt_ChucDanh, dt_ChucVu, dt_khoa, dt_BoMon As DataTable

      'Lấy danh sách học hàm, học vị, chức danh, chức vụ, khoa, bộ môn 
      dt_HocHam = clsGiangVien.Load_HocHam_List
      dt_HocVi = clsGiangVien.Load_HocVi_List
      dt_ChucDanh = clsGiangVien.Load_ChucDanh_List
      dt_ChucVu = clsGiangVien.Load_ChucVu_List
      dt_khoa = clsGiangVien.Load_Khoa_List
      dt_BoMon = clsGiangVien.Load_BoMon_List

      'Thêm mới 6 field id (chứa thông tin ID_học hàm, ID_học vị, ID_Chức danh, ID_chức vụ, )
      If Not dvGiangVien.Table.Columns.Contains("ID_cb") Then dvGiangVien.Table.Columns.Add("ID_cb", GetType(Integer))
      If Not dvGiangVien.Table.Columns.Contains("ID_chuc_danh") Then dvGiangVien.Table.Columns.Add("ID_chuc_danh", GetType(Integer))
      If Not dvGiangVien.Table.Columns.Contains("ID_chuc_vu") Then dvGiangVien.Table.Columns.Add("ID_chuc_vu", GetType(Integer))
      If Not dvGiangVien.Table.Columns.Contains("ID_hoc_ham") Then dvGiangVien.Table.Columns.Add("ID_hoc_ham", GetType(Integer))
      If Not dvGiangVien.Table.Columns.Contains("ID_hoc_vi") Then dvGiangVien.Table.Columns.Add("ID_hoc_vi", GetType(Integer))
      If Not dvGiangVien.Table.Columns.Contains("ID_gioi_tinh") Then dvGiangVien.Table.Columns.Add("ID_gioi_tinh", GetType(Integer))

      'Thêm mới cột ID_Khoa
      If Not dvGiangVien.Table.Columns.Contains("ID_khoa") Then dvGiangVien.Table.Columns.Add("ID_khoa", GetType(Integer))

      'Thêm mới cột ID_bm
      If Not dvGiangVien.Table.Columns.Contains("ID_bm") Then dvGiangVien.Table.Columns.Add("ID_bm", GetType(Integer))

      Dim dr() As DataRow
      For i As Integer = 0 To dvGiangVien.Count - 1
         ''Cập nhật ID Cán bộ
         If dvGiangVien.Table.Columns.Contains("Ma_can_bo") AndAlso dvGiangVien(i).Item("Ma_can_bo").ToString.Trim <> "" Then
            ' A staff code is resolved through the data layer; a blank or missing code gives 0,
            ' which later makes cmdSave_Click insert the row as a new lecturer.
            dvGiangVien(i).Item("ID_cb") = clsGiangVien.getID_cb(dvGiangVien(i).Item("Ma_can_bo").ToString)
         Else
            dvGiangVien(i).Item("ID_cb") = 0
         End If

         If dvGiangVien.Table.Columns.Contains("Chuc_danh") AndAlso dvGiangVien(i).Item("Chuc_danh").ToString.Trim <> "" Then
            dvGiangVien(i).Item("ID_chuc_danh") = ID_Chuc_danh(dt_ChucDanh, dvGiangVien(i).Item("Chuc_danh").ToString)
         Else
            dvGiangVien(i).Item("ID_chuc_danh") = 0
         End If

         If dvGiangVien.Table.Columns.Contains("Chuc_vu") AndAlso dvGiangVien(i).Item("Chuc_vu").ToString.Trim <> "" Then
            dvGiangVien(i).Item("ID_chuc_vu") = ID_Chuc_vu(dt_ChucVu, dvGiangVien(i).Item("Chuc_vu").ToString)
         Else
            dvGiangVien(i).Item("ID_chuc_vu") = 0
         End If

         If dvGiangVien.Table.Columns.Contains("Hoc_ham") AndAlso dvGiangVien(i).Item("Hoc_ham").ToString.Trim <> "" Then
            dvGiangVien(i).Item("ID_hoc_ham") = ID_Hoc_ham(dt_HocHam, dvGiangVien(i).Item("Hoc_ham").ToString)
         Else
            dvGiangVien(i).Item("ID_hoc_ham") = 0
         End If

         If dvGiangVien.Table.Columns.Contains("Hoc_vi") AndAlso dvGiangVien(i).Item("Hoc_vi").ToString.Trim <> "" Then
            dvGiangVien(i).Item("ID_hoc_vi") = ID_Hoc_vi(dt_HocVi, dvGiangVien(i).Item("Hoc_vi").ToString)
         Else
            dvGiangVien(i).Item("ID_hoc_vi") = 0
         End If

         If dvGiangVien.Table.Columns.Contains("Ten_khoa") AndAlso dvGiangVien(i).Item("Ten_khoa").ToString.Trim <> "" Then
            dvGiangVien(i).Item("ID_khoa") = ID_khoa(dt_khoa, dvGiangVien(i).Item("Ten_khoa").ToString)
         Else
            dvGiangVien(i).Item("ID_khoa") = 0
         End If

         If dvGiangVien.Table.Columns.Contains("Bo_mon") AndAlso dvGiangVien(i).Item("Bo_mon").ToString.Trim <> "" Then
            dvGiangVien(i).Item("ID_bm") = ID_bm(dt_BoMon, dvGiangVien(i).Item("Bo_mon").ToString)
         Else
            dvGiangVien(i).Item("ID_bm") = 0
         End If

         ' Gender is compared trimmed and upper-cased, so " nữ " gives "NỮ" and maps to 1, "NAM"
         ' maps to 0, and anything else, including blank, maps to -1.
         If dvGiangVien.Table.Columns.Contains("Gioi_tinh") AndAlso dvGiangVien(i).Item("Gioi_tinh").ToString.Trim <> "" Then
            If dvGiangVien(i).Item("Gioi_tinh").ToString.Trim.ToUpper = "Nam".Trim.ToUpper Then
               dvGiangVien(i).Item("ID_gioi_tinh") = 0
            ElseIf dvGiangVien(i).Item("Gioi_tinh").ToString.Trim.ToUpper = "Nữ".Trim.ToUpper Then
               dvGiangVien(i).Item("ID_gioi_tinh") = 1
            Else
               dvGiangVien(i).Item("ID_gioi_tinh") = -1 'Chưa khai
            End If
         Else
            dvGiangVien(i).Item("ID_gioi_tinh") = -1
         End If
      Next
      Return dvGiangVien
   End Function
   ''' <summary>
   ''' Linear scan that returns the ID of the first row whose name matches after trimming and
   ''' upper-casing both sides, or 0 when no row matches or the table is empty. For example, " giảng
   ''' viên " matches a stored "Giảng viên". The five functions below work the same way on their own
   ''' column pairs.
   ''' </summary>
   Private Function ID_Chuc_danh(ByVal dt As DataTable, ByVal Ten As String) As Integer
      For i As Integer = 0 To dt.Rows.Count - 1
         If dt.Rows(i).Item("Chuc_danh").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then
            Return dt.Rows(i).Item("ID_chuc_danh")
         End If
      Next
      Return 0
   End Function
   ''' <summary>
   ''' Same first-match, case-insensitive lookup on Chuc_vu, returning ID_chuc_vu or 0.
   ''' </summary>
   Private Function ID_Chuc_vu(ByVal dt As DataTable, ByVal Ten As String) As Integer
      For i As Integer = 0 To dt.Rows.Count - 1
         If dt.Rows(i).Item("Chuc_vu").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then
            Return dt.Rows(i).Item("ID_chuc_vu")
         End If
      Next
      Return 0
   End Function
   ''' <summary>
   ''' Same lookup on Hoc_ham, returning ID_hoc_ham or 0 when no row matches.
   ''' </summary>
   Private Function ID_Hoc_ham(ByVal dt As DataTable, ByVal Ten As String) As Integer

      For i As Integer = 0 To dt.Rows.Count - 1
         If dt.Rows(i).Item("Hoc_ham").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then
            Return dt.Rows(i).Item("ID_hoc_ham")
         End If
      Next
      Return 0
   End Function
   ''' <summary>
   ''' Same lookup on Hoc_vi, returning ID_hoc_vi or 0 when no row matches.
   ''' </summary>
   Private Function ID_Hoc_vi(ByVal dt As DataTable, ByVal Ten As String) As Integer
      For i As Integer = 0 To dt.Rows.Count - 1
         If dt.Rows(i).Item("Hoc_vi").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then
            Return dt.Rows(i).Item("ID_hoc_vi")
         End If
      Next
      Return 0
   End Function
   ''' <summary>
   ''' Same lookup on Ten_khoa, returning ID_khoa; faculty names are therefore matched by exact text
   ''' apart from case and outer spaces.
   ''' </summary>
   Private Function ID_khoa(ByVal dt As DataTable, ByVal Ten As String) As Integer
      For i As Integer = 0 To dt.Rows.Count - 1
         If dt.Rows(i).Item("Ten_khoa").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then
            Return dt.Rows(i).Item("ID_khoa")
         End If
      Next
      Return 0
   End Function
   ''' <summary>
   ''' Same lookup on Bo_mon, returning ID_bm. A 0 here still reaches Update_GiangVien_BoMon in
   ''' cmdSave_Click as the department ID.
   ''' </summary>
   Private Function ID_bm(ByVal dt As DataTable, ByVal Ten As String) As Integer
      For i As Integer = 0 To dt.Rows.Count - 1
         If dt.Rows(i).Item("Bo_mon").ToString.Trim.ToUpper = Ten.Trim.ToUpper Then
            Return dt.Rows(i).Item("ID_bm")
         End If
      Next
      Return 0
   End Function

End Class
