Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

''' <summary>
''' Every method here stands alone, because the class has no fields. Each one packs its arguments
''' into an SqlParameter array or an SQL string and hands it to UDB. Reads return the DataTable, and
''' writes return the Int32 from UDB.ExecuteSP or UDB.Execute. Parameters are matched to procedure
''' parameters by their "@" names, so the array order never has to follow the procedure's
''' declaration order. A String argument left as Nothing becomes a parameter with no value, which
''' ADO.NET sends as not supplied rather than as SQL NULL.
''' </summary>
Public Class TochucThi_DAL
#Region "Provider"
#Region "Select"
    Public Function Load_DanhsachMonThiTinChi(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Dot_dang_ky As Int32) As DataTable
        ' In VB, Params(2) declares an upper bound of 2, which gives three slots (0 to 2). The
        ' same rule sizes every array in this class. Adding a parameter means raising the bound by
        ' one and filling the new slot, because an unfilled slot stays Nothing and is still handed
        ' on to UDB.
        Dim Params(2) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@Dot_dang_ky", Dot_dang_ky)
        Return UDB.SelectTableSP("sp_svTochucThi_MonThiTinChi_Load_List", Params)
    End Function

    ''' <summary>
    ''' Takes the same three filters as Load_DanhsachMonThiTinChi plus ID_mon. ID_mon sits in the
    ''' last slot here but is the first argument of the signature; binding is by name, so the slot
    ''' order has no effect.
    ''' </summary>
    Public Function Load_Danhsach_SinhVien_MonThiTinChi(ByVal ID_mon As Int32, ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Dot_dang_ky As Int32) As DataTable
        Dim Params(3) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@Dot_dang_ky", Dot_dang_ky)
        Params(3) = New SqlParameter("@ID_mon", ID_mon)
        Return UDB.SelectTableSP("sp_svTochucThi_MonThiTinChi_Load_SinhVien", Params)
    End Function

    Public Function Load_Danhsach_SinhVien_ToChucKyThi(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Dot As Int32) As DataTable
        Dim Params(2) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@Dot", Dot)
        Return UDB.SelectTableSP("sp_svTochucThi_Load_SinhVien_KyThi", Params)
    End Function

    ''' <summary>
    ''' Sends exactly the same four parameters as Load_Danhsach_SinhVien_MonThiTinChi; only the
    ''' procedure name differs. A caller can switch between the two without changing arguments.
    ''' </summary>
    Public Function Load_Danhsach_SinhVien_MonThiTinChi_DaThi(ByVal ID_mon As Int32, ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Dot_dang_ky As Int32) As DataTable
        Dim Params(3) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@Dot_dang_ky", Dot_dang_ky)
        Params(3) = New SqlParameter("@ID_mon", ID_mon)
        Return UDB.SelectTableSP("sp_svTochucThi_MonThiTinChi_Load_SinhVien_DaThi", Params)
    End Function

    ''' <summary>
    ''' A third variant with the identical four-parameter set. Any change to the filters of one of
    ''' these three methods has to be mirrored in the other two and in their procedures.
    ''' </summary>
    Public Function Load_Danhsach_SinhVien_MonThiTinChi_LichHoc(ByVal ID_mon As Int32, ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Dot_dang_ky As Int32) As DataTable
        Dim Params(3) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@Dot_dang_ky", Dot_dang_ky)
        Params(3) = New SqlParameter("@ID_mon", ID_mon)
        Return UDB.SelectTableSP("sp_svTochucThi_MonThiTinChi_Load_SinhVien_LichHoc", Params)
    End Function

    ''' <summary>
    ''' ID_bm and ID_khoa are always sent, even as 0. Whether a 0 narrows or widens the list is
    ''' decided inside sp_svTochucThi_Load_List, not here.
    ''' </summary>
    Public Function Load_DanhsachTochucThi(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal ID_bm As Int32, ByVal ID_khoa As Int32) As DataTable
        Dim Params(3) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@ID_bm", ID_bm)
        Params(3) = New SqlParameter("@ID_khoa", ID_khoa)
        Return UDB.SelectTableSP("sp_svTochucThi_Load_List", Params)
    End Function

    ''' <summary>
    ''' The whole list travels as one string parameter, unsplit. Its separator and layout must match
    ''' what sp_svTochucThi_TachLich_Load_List parses.
    ''' </summary>
    Public Function Load_DanhsachTochucThi_TachLich(ByVal ID_phong_thi_list As String) As DataTable
        Dim Params(0) As SqlParameter
        Params(0) = New SqlParameter("@ID_phong_thi_list", ID_phong_thi_list)
        Return UDB.SelectTableSP("sp_svTochucThi_TachLich_Load_List", Params)
    End Function

    ''' <summary>
    ''' Filters only by term and year; Load_DanhsachTochucThi_GiamThi below takes the same pair and
    ''' differs only in the procedure.
    ''' </summary>
    Public Function Load_DanhsachTochucThi_Tracnghiem(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String) As DataTable
        Dim Params(1) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Return UDB.SelectTableSP("sp_svTochucThi_Load_TracNghiem", Params)
    End Function

    Public Function Load_DanhsachTochucThi_GiamThi(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String) As DataTable
        Dim Params(1) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Return UDB.SelectTableSP("sp_svTochucThi_Load_GiamThi", Params)
    End Function

    ''' <summary>
    ''' ID_lop_list is passed as a single string in the same way as the room list in
    ''' Load_DanhsachTochucThi_TachLich; no splitting or validation happens here.
    ''' </summary>
    Public Function Load_Danhsach_KeHoach_TochucThi(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal ID_lop_list As String) As DataTable
        Dim Params(2) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@ID_lop_list", ID_lop_list)
        Return UDB.SelectTableSP("sp_svTochucThi_KeHoachThi_Load_List", Params)
    End Function

#Region "Treeview"
    Public Function Load_DanhsachTochucThi_KhongCoTui_Load_TreeView(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal ID_bm As Int32, Optional ByVal ID_khoa As Int32 = 0) As DataTable
        Dim Params(3) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@ID_bm", ID_bm)
        Params(3) = New SqlParameter("@ID_khoa", ID_khoa)
        Return UDB.SelectTableSP("sp_svTochucThi_KhongCoTui_Load_TreeView_Load_List", Params)
    End Function
    ''' <summary>
    ''' Same four parameters and the same Optional default as the method above, aimed at a different
    ''' procedure. Keep the two in step when their filters change.
    ''' </summary>
    Public Function Load_DanhsachTochucThi_Load_TuiThi_TreeView(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal ID_bm As Int32, Optional ByVal ID_khoa As Int32 = 0) As DataTable
        Dim Params(3) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@ID_bm", ID_bm)
        Params(3) = New SqlParameter("@ID_khoa", ID_khoa)
        Return UDB.SelectTableSP("sp_svTochucThi_Load_TreeView_TuiThi_Load_List", Params)
    End Function
#End Region

    ''' <summary>
    ''' Returns whatever rows sp_svTochucThi_Load yields for ID_thi. Callers reading Rows(0) should
    ''' check Rows.Count first, since nothing here guarantees a row.
    ''' </summary>
    Public Function Load_TochucThi(ByVal ID_thi As Int32) As DataTable
        Dim Params(0) As SqlParameter
        Params(0) = New SqlParameter("@ID_thi", ID_thi)
        Return UDB.SelectTableSP("sp_svTochucThi_Load", Params)
    End Function

    ' svTochucThi
    Public Function Load_DanhsachPhongThi(ByVal ID_thi As Int32) As DataTable
        ' Rooms are selected by ID_thi alone. The methods that follow add ID_phong_thi to narrow
        ' the result to one room.
        Dim Params(0) As SqlParameter
        Params(0) = New SqlParameter("@ID_thi", ID_thi)
        Return UDB.SelectTableSP("sp_svToChucThiPhong_Load_List", Params)
    End Function

    ''' <summary>
    ''' Both ids are always sent; the pair picks the student rows of one room within one exam.
    ''' </summary>
    Public Function Load_DanhsachSinhVien_PhongThi(ByVal ID_thi As Int32, ByVal ID_phong_thi As Int32) As DataTable
        Dim Params(1) As SqlParameter
        Params(0) = New SqlParameter("@ID_thi", ID_thi)
        Params(1) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
        Return UDB.SelectTableSP("sp_svTochucThiChiTiet_Load_List", Params)
    End Function
    ''' <summary>
    ''' Lam_tron_diem_thi is passed through unchanged as an Int32. How it affects the returned
    ''' scores is decided by sp_svTochucThiChiTiet_Load_TracNghiem.
    ''' </summary>
    Public Function Load_DanhsachSinhVien_PhongThi_TracNghiem(ByVal ID_thi As Int32, ByVal ID_phong_thi As Int32, ByVal Lam_tron_diem_thi As Int32) As DataTable
        Dim Params(2) As SqlParameter
        Params(0) = New SqlParameter("@ID_thi", ID_thi)
        Params(1) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
        Params(2) = New SqlParameter("@Lam_tron_diem_thi", Lam_tron_diem_thi)
        Return UDB.SelectTableSP("sp_svTochucThiChiTiet_Load_TracNghiem", Params)
    End Function
    Public Function Load_DanhsachSinhVien_DaToChucThi(ByVal ID_sv As Int32, ByVal Lich_thi As String) As DataTable
        ' Builds the query as text. ID_sv is an Int32, so ToString yields plain digits, while
        ' Lich_thi is appended verbatim after AND and must be a complete SQL condition over
        ' aliases thi and sv. AND binds tighter than OR, so a Lich_thi containing OR must be
        ' parenthesised to keep the ID_sv filter on every branch. Example: ID_sv 15 with Lich_thi
        ' "thi.Ca_thi=2" ends in "WHERE ID_sv=15 AND thi.Ca_thi=2".
        Dim SQL As String = "SELECT	ID_sv " & _
                            "FROM	svTochucThi thi INNER JOIN svTochucThiChiTiet sv ON thi.ID_thi = sv.ID_thi " & _
                            "WHERE ID_sv=" & ID_sv.ToString & " AND " & Lich_thi
        ' The result has the single column ID_sv, one row per matching joined row. An empty table
        ' means no match, and one student in several matching exams gives several rows.
        Return UDB.SelectTable(SQL)
    End Function
    Public Function Load_DanhsachSinhVien_LichHoc(ByVal ID_sv As Int32, ByVal Lich_hoc As String) As DataTable
        ' Shifts schedule numbers into display form. Thu gains 2, Tu_tiet is Tiet+1, and Den_tiet
        ' is Tiet+So_tiet. Example: Thu 0, Tiet 0, So_tiet 3 give Thu 2, Tu_tiet 1 and Den_tiet 3.
        Dim SQL As String = "SELECT ID_sv, Thu+2 AS Thu, Tiet+1 AS Tu_tiet, Tiet+So_tiet AS Den_tiet, Tu_ngay_sk, Den_ngay_sk FROM tkbSukiensTinChi sk INNER JOIN svDanhSachLopTinChi sv ON sk.ID_lop_tc = sv.ID_lop_tc WHERE ID_sv=" & ID_sv.ToString
        ' Wrapping the first query as derived table "a" lets Lich_hoc refer to the aliases Thu,
        ' Tu_tiet and Den_tiet. SQL Server does not allow aliases in the WHERE of the SELECT that
        ' defines them. Example: Lich_hoc "Thu=3 AND Tu_tiet<=4" filters on the shifted values.
        SQL = "SELECT * FROM (" & SQL & ") a WHERE " & Lich_hoc
        Return UDB.SelectTable(SQL)
    End Function
    ''' <summary>
    ''' Term, year and subject id are sent together; all three are required, with no optional
    ''' defaults.
    ''' </summary>
    Public Function Load_DanhsachSinhVienNganh2(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal ID_mon As Int32) As DataTable
        Dim Params(2) As SqlParameter
        Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
        Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
        Params(2) = New SqlParameter("@ID_mon", ID_mon)
        Return UDB.SelectTableSP("sp_svTochucThiChiTiet_Nganh2_Load_List", Params)
    End Function

    ' svTochucThiChiTiet
    Public Function Load_DanhsachSinhVien(ByVal ID_thi As Int32, ByVal ID_Mon As Int32, ByVal ID_phong_thi As Int32) As DataTable
        ' Selects students by exam, subject and room at once, sending all three ids on every call.
        Dim Params(2) As SqlParameter
        Params(0) = New SqlParameter("@ID_thi", ID_thi)
        Params(1) = New SqlParameter("@ID_Mon", ID_Mon)
        Params(2) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
        Return UDB.SelectTableSP("sp_svTochucThiChiTiet_Load_List_PhongThi", Params)
    End Function
    ''' <summary>
    ''' Only ID_thi is sent; the procedure alone decides which of that exam's detail rows come back.
    ''' </summary>
    Public Function Load_DanhsachSinhVien_NangDiem(ByVal ID_thi As Int32) As DataTable
        Dim Params(0) As SqlParameter
        Params(0) = New SqlParameter("@ID_thi", ID_thi)
        Return UDB.SelectTableSP("sp_svTochucThiChiTiet_NangDiem_Load_List", Params)
    End Function
#End Region

#Region "CheckExist"
    ''' <summary>
    ''' Sends the same seven key fields that Insert_TochucThi sends first. A caller can look for an
    ''' existing exam with that key before inserting. It returns the table itself rather than a
    ''' Boolean, so the caller decides from its rows.
    ''' </summary>
    Public Function Check_svTochucThi(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal ID_he As Int32, ByVal ID_khoa As Int32,
                                      ByVal ID_mon As Int32, ByVal Lan_thi As Int32, ByVal Dot_thi As Int32) As DataTable
        ' The Catch only rethrows the same exception object. Any failure from UDB or from building
        ' parameters reaches the caller, and the same Try/Catch shape wraps most methods below.
        Try
            Dim Params(6) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Params(2) = New SqlParameter("@ID_he", ID_he)
            Params(3) = New SqlParameter("@ID_khoa", ID_khoa)
            Params(4) = New SqlParameter("@ID_mon", ID_mon)
            Params(5) = New SqlParameter("@Lan_thi", Lan_thi)
            Params(6) = New SqlParameter("@Dot_thi", Dot_thi)
            Return UDB.SelectTableSP("sp_svTochucThi_CheckExist", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function CheckExist_svTochucThiChiTiet(ByVal ID_thi As Int32, ByVal ID_sv As Int32) As Boolean
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Params(1) = New SqlParameter("@ID_sv", ID_sv)
            Dim tbl As DataTable = UDB.SelectTableSP("sp_svTochucThiChiTiet_CheckExist", Params)
            ' Any row at all counts as existing. One row or several duplicate rows both give True,
            ' and only an empty table gives False.
            If tbl.Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Insert - Update - Delete"
    ''' <summary>
    ''' Sixteen fields are sent from obj. SelectTableSP is used rather than ExecuteSP because the
    ''' procedure is expected to return the new id as a result row.
    ''' </summary>
    Public Function Insert_TochucThi(ByVal obj As TochucThi) As Int32
        Try
            Dim Params(15) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            Params(2) = New SqlParameter("@ID_he", obj.ID_he)
            Params(3) = New SqlParameter("@ID_khoa", obj.ID_khoa)
            Params(4) = New SqlParameter("@ID_mon", obj.ID_mon)
            Params(5) = New SqlParameter("@Lan_thi", obj.Lan_thi)
            Params(6) = New SqlParameter("@Dot_thi", obj.Dot_thi)
            Params(7) = New SqlParameter("@Ngay_thi", obj.Ngay_thi)
            Params(8) = New SqlParameter("@Ca_thi", obj.Ca_thi)
            Params(9) = New SqlParameter("@Tu_tiet", obj.Tu_tiet)
            Params(10) = New SqlParameter("@Gio_thi", obj.Gio_thi)
            Params(11) = New SqlParameter("@Den_tiet", obj.Den_tiet)
            Params(12) = New SqlParameter("@Khoa_hoc", obj.Khoa_hoc)
            Params(13) = New SqlParameter("@ID_chuyen_nganh", obj.ID_chuyen_nganh)
            Params(14) = New SqlParameter("@ID_hinh_thuc_thi", obj.ID_hinh_thuc_thi)
            Params(15) = New SqlParameter("@Thoi_gian_lam_bai", obj.Thoi_gian_lam_bai)
            Dim dt As DataTable = UDB.SelectTableSP("sp_svTochucThi_Insert", Params)
            If dt.Rows.Count > 0 Then
                ' The new id is read from the first cell of the first row. CInt throws
                ' InvalidCastException if that cell is DBNull, and the exception leaves through
                ' the Catch below.
                Return CInt(dt.Rows(0)(0))
            End If
            ' -1 marks "no row returned". Callers must test for it before using the value as an
            ' ID_thi.
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes an existing ID_thi plus new date, session and period values. It returns the id in the
    ''' first result cell, or -1 when the procedure yields no row, the same rule as
    ''' Insert_TochucThi.
    ''' </summary>
    Public Function Insert_TochucThi_TachLich(ByVal ID_thi As Int32, ByVal Dot_thi As Int32, ByVal Ngay_thi As Date, ByVal Ca_thi As Int32, ByVal Tu_tiet As Int32, ByVal Den_tiet As Int32, ByVal Gio_thi As String) As Int32
        Try
            Dim Params(6) As SqlParameter
            Params(0) = New SqlParameter("@Dot_thi", Dot_thi)
            Params(1) = New SqlParameter("@Ngay_thi", Ngay_thi)
            Params(2) = New SqlParameter("@Ca_thi", Ca_thi)
            Params(3) = New SqlParameter("@Tu_tiet", Tu_tiet)
            Params(4) = New SqlParameter("@Den_tiet", Den_tiet)
            Params(5) = New SqlParameter("@Gio_thi", Gio_thi)
            Params(6) = New SqlParameter("@ID_thi", ID_thi)
            Dim dt As DataTable = UDB.SelectTableSP("sp_svTochucThi_Insert_TachLich", Params)
            If dt.Rows.Count > 0 Then Return CInt(dt.Rows(0)(0))
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The row to change is chosen by the separate ID_thi argument, not by anything on obj. The
    ''' other sixteen values are the same fields Insert_TochucThi sends, and the result is whatever
    ''' UDB.ExecuteSP returns.
    ''' </summary>
    Public Function Update_TochucThi(ByVal obj As TochucThi, ByVal ID_thi As Int32) As Int32
        Try
            Dim Params(16) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Params(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            Params(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            Params(3) = New SqlParameter("@ID_he", obj.ID_he)
            Params(4) = New SqlParameter("@ID_khoa", obj.ID_khoa)
            Params(5) = New SqlParameter("@ID_mon", obj.ID_mon)
            Params(6) = New SqlParameter("@Lan_thi", obj.Lan_thi)
            Params(7) = New SqlParameter("@Dot_thi", obj.Dot_thi)
            Params(8) = New SqlParameter("@Ngay_thi", obj.Ngay_thi)
            Params(9) = New SqlParameter("@Ca_thi", obj.Ca_thi)
            Params(10) = New SqlParameter("@Tu_tiet", obj.Tu_tiet)
            Params(11) = New SqlParameter("@Gio_thi", obj.Gio_thi)
            Params(12) = New SqlParameter("@Den_tiet", obj.Den_tiet)
            Params(13) = New SqlParameter("@Khoa_hoc", obj.Khoa_hoc)
            Params(14) = New SqlParameter("@ID_chuyen_nganh", obj.ID_chuyen_nganh)
            Params(15) = New SqlParameter("@ID_hinh_thuc_thi", obj.ID_hinh_thuc_thi)
            Params(16) = New SqlParameter("@Thoi_gian_lam_bai", obj.Thoi_gian_lam_bai)
            Return UDB.ExecuteSP("sp_svTochucThi_Update", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_TochucThi_SoBaiThi(ByVal So_bai_thi As Int32, ByVal ID_phong_thi As Int32) As Int32
        Try
            ' Both values are Int32, so their text form is digits with at most a minus sign.
            ' Example: So_bai_thi 30 and ID_phong_thi 7 run "UPDATE svToChucThiPhong SET
            ' So_bai_thi=30 WHERE ID_phong_thi=7".
            Return UDB.Execute("UPDATE svToChucThiPhong SET So_bai_thi=" & So_bai_thi.ToString & " WHERE ID_phong_thi=" & ID_phong_thi.ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_TochucThi_GhiChuPhongThi(ByVal Dia_diem_cham_thi As String, ByVal ID_phong_thi As Int32) As Int32
        Try
            ' Single quotes are doubled so the text stays inside its literal, and the N prefix
            ' keeps it Unicode. Example: A'B is written as N'A''B'. A Nothing argument throws
            ' NullReferenceException from ToString before any SQL runs.
            Return UDB.Execute("UPDATE svToChucThiPhong SET Dia_diem_cham_thi=N'" & Replace(Dia_diem_cham_thi.ToString, "'", "''") & "' WHERE ID_phong_thi=" & ID_phong_thi.ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_TochucThi_ThoiGianChamThi(ByVal Thoi_gian_cham_thi As String, ByVal Dia_diem_cham_thi As String, ByVal ID_phong_thi As Int32) As Int32
        Try
            ' Both strings get the same quote doubling. VB's Replace returns Nothing for an empty
            ' or Nothing input, and & treats Nothing as "", so such a value is stored as N'', not
            ' NULL.
            Return UDB.Execute("UPDATE svToChucThiPhong SET Thoi_gian_cham_thi=N'" & Replace(Thoi_gian_cham_thi, "'", "''") & "', Dia_diem_cham_thi=N'" & Replace(Dia_diem_cham_thi, "'", "''") & "' WHERE ID_phong_thi=" & ID_phong_thi.ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_TochucThi_ChuyenHocKyGioThi(ByVal Hoc_ky_chuyen_gio As String, ByVal Nam_hoc_chuyen_gio As String, ByVal ID_thi As Int32) As Int32
        Try
            Dim Hoc_ky_so As Integer
            ' An empty string, and Nothing (which VB compares equal to ""), become the literal
            ' null. The column is then set to SQL NULL instead of receiving an empty token that
            ' would break the statement.
            If Hoc_ky_chuyen_gio = "" Then Hoc_ky_chuyen_gio = "null"
            ' Anything Integer.TryParse rejects also falls back to null. Accepted text is inserted
            ' as typed, not as the parsed Hoc_ky_so, so "03" stays "03" and SQL reads it as 3.
            ' Example: "abc" becomes null, and "2" stays 2.
            If Hoc_ky_chuyen_gio <> "null" AndAlso Not Integer.TryParse(Hoc_ky_chuyen_gio, Hoc_ky_so) Then Hoc_ky_chuyen_gio = "null"
            ' Hoc_ky_chuyen_gio is written unquoted, as a number or null, while Nam_hoc_chuyen_gio
            ' is quoted with quotes doubled. A Nothing year ends up as N''.
            Return UDB.Execute("UPDATE svTochucThi SET Hoc_ky_chuyen_gio=" & Hoc_ky_chuyen_gio & ", Nam_hoc_chuyen_gio=N'" & Replace(Nam_hoc_chuyen_gio, "'", "''") & "' WHERE ID_thi=" & ID_thi.ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Trang_thai is a Boolean, so ADO.NET infers a bit parameter; True and False arrive as 1 and
    ''' 0.
    ''' </summary>
    Public Function Update_TochucThi_Duyet(ByVal ID_thi As Int32, ByVal Trang_thai As Boolean) As Int32
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Params(1) = New SqlParameter("@Trang_thai", Trang_thai)
            Return UDB.ExecuteSP("sp_svTochucThi_Duyet", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by ID_thi only. The room and detail rows have their own delete methods further down
    ''' and are not removed by this call.
    ''' </summary>
    Public Function Delete_TochucThi(ByVal ID_thi As Int32) As Int32
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Return UDB.ExecuteSP("sp_svTochucThi_Delete", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The room is tied to the exam named by obj.ID_thi. The new room id comes back in the first
    ''' result cell, or -1 when no row is returned, as with Insert_TochucThi.
    ''' </summary>
    Public Function Insert_ToChucThiPhong(ByVal obj As ToChucThiPhong) As Int32
        Try
            Dim Params(4) As SqlParameter
            Params(0) = New SqlParameter("@Ten_phong", obj.Ten_phong)
            Params(1) = New SqlParameter("@So_sv", obj.So_sv)
            Params(2) = New SqlParameter("@ID_phong", obj.ID_phong)
            Params(3) = New SqlParameter("@ID_thi", obj.ID_thi)
            Params(4) = New SqlParameter("@ID_lop", obj.ID_lop)
            Dim dt As DataTable = UDB.SelectTableSP("sp_svToChucThiPhong_Insert", Params)
            If dt.Rows.Count > 0 Then
                Return CInt(dt.Rows(0)(0))
            End If
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends the four supervisor and two marker ids that the insert does not send. obj.ID_thi and
    ''' obj.ID_lop are not passed, and the room is picked by the separate ID_phong_thi argument.
    ''' </summary>
    Public Function Update_ToChucThiPhong(ByVal obj As ToChucThiPhong, ByVal ID_phong_thi As Int32) As Int32
        Try
            Dim Params(9) As SqlParameter
            Params(0) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
            Params(1) = New SqlParameter("@ID_phong", obj.ID_phong)
            Params(2) = New SqlParameter("@Ten_phong", obj.Ten_phong)
            Params(3) = New SqlParameter("@So_sv", obj.So_sv)
            Params(4) = New SqlParameter("@ID_giam_thi1", obj.ID_giam_thi1)
            Params(5) = New SqlParameter("@ID_giam_thi2", obj.ID_giam_thi2)
            Params(6) = New SqlParameter("@ID_giam_thi3", obj.ID_giam_thi3)
            Params(7) = New SqlParameter("@ID_giam_thi4", obj.ID_giam_thi4)
            Params(8) = New SqlParameter("@ID_cham_thi1", obj.ID_cham_thi1)
            Params(9) = New SqlParameter("@ID_cham_thi2", obj.ID_cham_thi2)
            Return UDB.ExecuteSP("sp_svToChucThiPhong_Update", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_ToChucThiPhong_TachLich(ByVal ID_thi_new As Int32, ByVal ID_phong_thi As Int32) As Int32
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
            Params(1) = New SqlParameter("@ID_thi", ID_thi_new)
            Return UDB.ExecuteSP("sp_svToChucThiPhong_Update_TachLich", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_ToChucThiPhong_SoSV(ByVal obj As ToChucThiPhong, ByVal ID_phong_thi As Int32) As Int32
        Try
            Dim SQL As String = ""
            ' Only obj.So_sv is used; every other field of obj is ignored. Both numbers are Int32,
            ' so the statement contains digits only.
            SQL = "UPDATE svToChucThiPhong SET So_sv=" & obj.So_sv.ToString & " WHERE ID_phong_thi=" & ID_phong_thi.ToString
            Return UDB.Execute(SQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Fourteen fields are sent. Unlike Insert_TochucThi and Insert_ToChucThiPhong, this one
    ''' returns the UDB.ExecuteSP result, not a new id.
    ''' </summary>
    Public Function Insert_TochucThiChiTiet(ByVal obj As TochucThiChiTiet) As Int32
        Try
            Dim Params(13) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", obj.ID_thi)
            Params(1) = New SqlParameter("@ID_sv", obj.ID_sv)
            Params(2) = New SqlParameter("@ID_phong_thi", obj.ID_phong_thi)
            Params(3) = New SqlParameter("@So_bao_danh", obj.So_bao_danh)
            Params(4) = New SqlParameter("@So_phach", obj.So_phach)
            Params(5) = New SqlParameter("@Tui_so", obj.Tui_so)
            Params(6) = New SqlParameter("@Ghi_chu_thi", obj.Ghi_chu_thi)
            Params(7) = New SqlParameter("@OrderBy", obj.OrderBy)
            Params(8) = New SqlParameter("@Ky_hieu_thi", obj.Ky_hieu_thi)
            Params(9) = New SqlParameter("@Hoc_ky_thi", obj.Hoc_ky_thi)
            Params(10) = New SqlParameter("@Nam_hoc_thi", obj.Nam_hoc_thi)
            Params(11) = New SqlParameter("@STT_ds_thi", obj.STT_ds_thi)
            Params(12) = New SqlParameter("@Ghi_chu_danh_phach", obj.Ghi_chu_danh_phach)
            Params(13) = New SqlParameter("@ID_lop_tc", obj.ID_lop_tc)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Insert", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends eleven values. Ky_hieu_thi, Hoc_ky_thi, Nam_hoc_thi and ID_lop_tc, which the insert
    ''' sends, are not passed here. Of those four, only Ky_hieu_thi can be changed, through
    ''' Update_TochucThiChiTiet_SBD_GhiChu.
    ''' </summary>
    Public Function Update_TochucThiChiTiet(ByVal obj As TochucThiChiTiet, ByVal ID_ds_thi As Int32) As Int32
        Try
            Dim Params(10) As SqlParameter
            Params(0) = New SqlParameter("@ID_ds_thi", ID_ds_thi)
            Params(1) = New SqlParameter("@ID_thi", obj.ID_thi)
            Params(2) = New SqlParameter("@ID_sv", obj.ID_sv)
            Params(3) = New SqlParameter("@ID_phong_thi", obj.ID_phong_thi)
            Params(4) = New SqlParameter("@So_bao_danh", obj.So_bao_danh)
            Params(5) = New SqlParameter("@So_phach", obj.So_phach)
            Params(6) = New SqlParameter("@Tui_so", obj.Tui_so)
            Params(7) = New SqlParameter("@Ghi_chu_thi", obj.Ghi_chu_thi)
            Params(8) = New SqlParameter("@OrderBy", obj.OrderBy)
            Params(9) = New SqlParameter("@STT_ds_thi", obj.STT_ds_thi)
            Params(10) = New SqlParameter("@Ghi_chu_danh_phach", obj.Ghi_chu_danh_phach)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Update", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Mirrors Update_ToChucThiPhong_TachLich for the detail rows of the same room. A caller moving
    ''' a room uses the same ID_thi_new and ID_phong_thi for both calls.
    ''' </summary>
    Public Function Update_TochucThiChiTiet_TachLich(ByVal ID_thi_new As Int32, ByVal ID_phong_thi As Int32) As Int32
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
            Params(1) = New SqlParameter("@ID_thi", ID_thi_new)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Update_TachLich", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' No student or exam id is sent. The rows changed are the whole set the procedure selects for
    ''' term, year, Lan_thi and Dot_thi.
    ''' </summary>
    Public Function Update_TochucThiChiTiet_GhiChuThi_NoHocPhiNienChe(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Lan_thi As Int32, ByVal Dot_thi As Int32) As Int32
        Try
            Dim Params(3) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Params(2) = New SqlParameter("@Lan_thi", Lan_thi)
            Params(3) = New SqlParameter("@Dot_thi", Dot_thi)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Update_NoHocPhi_NienChe", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same four-value shape as the method above, aimed at a different procedure, so it also works
    ''' on every row the procedure selects for that combination.
    ''' </summary>
    Public Function Update_TochucThiChiTiet_GhiChuThi_NoLePhiThiLai(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Lan_thi As Int32, ByVal Dot_thi As Int32) As Int32
        Try
            Dim Params(3) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Params(2) = New SqlParameter("@Lan_thi", Lan_thi)
            Params(3) = New SqlParameter("@Dot_thi", Dot_thi)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Update_NoLePhi_ThiLai", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Narrows the set by ID_thi and ID_mon instead of by Lan_thi and Dot_thi.
    ''' </summary>
    Public Function Update_TochucThiChiTiet_GhiChuThi_NoHocTap(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal ID_thi As Int32, ByVal ID_mon As Int32) As Int32
        Try
            Dim Params(3) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Params(2) = New SqlParameter("@ID_thi", ID_thi)
            Params(3) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Update_NoHocTap", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds ID_sv to the four batch values, so the procedure can limit the change to one student.
    ''' </summary>
    Public Function Update_TochucThiChiTiet_GhiChuThi_NoHocPhiTinChi(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Lan_thi As Int32, ByVal Dot_thi As Int32, ByVal ID_sv As Int32) As Int32
        Try
            Dim Params(4) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Params(2) = New SqlParameter("@Lan_thi", Lan_thi)
            Params(3) = New SqlParameter("@Dot_thi", Dot_thi)
            Params(4) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Update_NoHocPhi_TinChi", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends exactly the same five parameters as the method above; only the procedure differs.
    ''' </summary>
    Public Function Update_TochucThiChiTiet_GhiChuThi_GachNoHocPhi(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Lan_thi As Int32, ByVal Dot_thi As Int32, ByVal ID_sv As Int32) As Int32
        Try
            Dim Params(4) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Params(2) = New SqlParameter("@Lan_thi", Lan_thi)
            Params(3) = New SqlParameter("@Dot_thi", Dot_thi)
            Params(4) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Update_GachNo_TinChi", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' dsID_lops travels as one unsplit string. This call goes to a procedure in the svBienLaiThu
    ''' family rather than the svTochucThi one.
    ''' </summary>
    Public Function TongHop_NoHocPhi_MonTinChi(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String, ByVal Dot As Int32, ByVal dsID_lops As String) As DataTable
        Try
            Dim Params(3) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Params(2) = New SqlParameter("@Dot", Dot)
            Params(3) = New SqlParameter("@dsID_lops", dsID_lops)
            Return UDB.SelectTableSP("sp_svBienLaiThu_TongHop_MonTinChi_ToChucThi", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_TochucThiChiTiet_SBD_GhiChu(ByVal So_bao_danh As String, ByVal Ghi_chu As String, ByVal Ky_hieu_thi As String, ByVal ID_ds_thi As Int32) As Int32
        Try
            Dim Params(3) As SqlParameter
            Params(0) = New SqlParameter("@ID_ds_thi", ID_ds_thi)
            Params(1) = New SqlParameter("@So_bao_danh", So_bao_danh)
            Params(2) = New SqlParameter("@Ghi_chu", Ghi_chu)
            Params(3) = New SqlParameter("@Ky_hieu_thi", Ky_hieu_thi)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_SBD_GhiChu_Update", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' So_phach is a String, so any leading zeros or letters reach the procedure unchanged.
    ''' </summary>
    Public Function Update_TochucThiChiTiet_SoPhach(ByVal So_phach As String, ByVal ID_ds_thi As Int32) As Int32
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_ds_thi", ID_ds_thi)
            Params(1) = New SqlParameter("@So_phach", So_phach)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_SoPhach_Update", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Removes detail rows by ID_thi alone; Delete_TochucThiChiTietPhongThi below narrows this to
    ''' one room.
    ''' </summary>
    Public Function Delete_TochucThiChiTiet(ByVal ID_thi As Int32) As Int32
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Delete", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Delete_TochucThiChiTietPhongThi(ByVal ID_thi As Int32, ByVal ID_phong_thi As Int32) As Int32
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Params(1) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Delete_PhongThi", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Overloaded by argument count. This one-argument form calls sp_svToChucThiPhong_Delete with
    ''' ID_thi only.
    ''' </summary>
    Public Function Delete_ToChucThiTheoPhong(ByVal ID_thi As Int32) As Int32
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Return UDB.ExecuteSP("sp_svToChucThiPhong_Delete", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The two-argument form calls a different procedure, sp_svToChucThiPhong_Delete_PhongThi,
    ''' adding ID_phong_thi. Passing one id or two picks the procedure.
    ''' </summary>
    Public Function Delete_ToChucThiTheoPhong(ByVal ID_thi As Int32, ByVal ID_phong_thi As Int32) As Int32
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Params(1) = New SqlParameter("@ID_phong_thi", ID_phong_thi)
            Return UDB.ExecuteSP("sp_svToChucThiPhong_Delete_PhongThi", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Targets one student in one exam; both ids are sent together.
    ''' </summary>
    Public Function Delete_TochucThiChiTiet_SV(ByVal ID_thi As Int32, ByVal ID_sv As Int32) As Int32
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Params(1) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.ExecuteSP("sp_svTochucThiChiTiet_Delete_SV", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Other"
    ''' <summary>
    ''' dsID_lop is passed as one string beside the Int32 ID_mon; its format is set by the
    ''' procedure.
    ''' </summary>
    Public Function Load_DSSV_DaNop_LePhi_ThiLai(ByVal dsID_lop As String, ByVal ID_mon As Int32) As DataTable
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@dsID_lop", dsID_lop)
            Params(1) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svTochucThi_NopLePhiThi_Load_List", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a table, not a Boolean, so the caller reads the rows to see any overlap. The six
    ''' values describe a proposed slot plus the student to check.
    ''' </summary>
    Public Function Check_TheoSinhVien_svTochucThi(ByVal ID_thi As Int32, ByVal Ca_thi As Int32, ByVal Tu_tiet As Int32, ByVal Den_tiet As Int32, ByVal Ngay_thi As Date, ByVal ID_sv As Int32) As DataTable
        Try
            Dim Params(5) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Params(1) = New SqlParameter("@Ca_thi", Ca_thi)
            Params(2) = New SqlParameter("@Tu_tiet", Tu_tiet)
            Params(3) = New SqlParameter("@Den_tiet", Den_tiet)
            Params(4) = New SqlParameter("@Ngay_thi", Ngay_thi)
            Params(5) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svTochucThi_TheoSV_CheckExist", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same six-value shape as Check_TheoSinhVien_svTochucThi; only the last value and the
    ''' procedure differ. ID_phong replaces ID_sv here.
    ''' </summary>
    Public Function Check_TheoPhongThi_svTochucThi(ByVal ID_thi As Int32, ByVal Ca_thi As Int32, ByVal Tu_tiet As Int32, ByVal Den_tiet As Int32, ByVal Ngay_thi As Date, ByVal ID_phong As Int32) As DataTable
        Try
            Dim Params(5) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Params(1) = New SqlParameter("@Ca_thi", Ca_thi)
            Params(2) = New SqlParameter("@Tu_tiet", Tu_tiet)
            Params(3) = New SqlParameter("@Den_tiet", Den_tiet)
            Params(4) = New SqlParameter("@Ngay_thi", Ngay_thi)
            Params(5) = New SqlParameter("@ID_phong", ID_phong)
            Return UDB.SelectTableSP("sp_svTochucThi_TheoPhongThi_CheckExist", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Thu is the third argument but fills the last slot. Binding by name makes that harmless, and
    ''' all six values are always sent.
    ''' </summary>
    Public Function Load_SukiensTinChi_Select_GiaoVien(ByVal ID_cb As Int32, ByVal Ngay_thi As Date, ByVal Thu As Int32, ByVal Ca_thi As Int32, ByVal Tu_tiet As Int32, ByVal Den_tiet As Int32) As DataTable
        Dim Params(5) As SqlParameter
        Params(0) = New SqlParameter("@ID_cb", ID_cb)
        Params(1) = New SqlParameter("@Ngay_thi", Ngay_thi)
        Params(2) = New SqlParameter("@Ca_thi", Ca_thi)
        Params(3) = New SqlParameter("@Tu_tiet", Tu_tiet)
        Params(4) = New SqlParameter("@Den_tiet", Den_tiet)
        Params(5) = New SqlParameter("@Thu", Thu)
        Return UDB.SelectTableSP("sp_tkbSukiensTinChi_Select_GiaoVien", Params)
    End Function
#End Region

#Region "Tổ chức thi Phúc khảo"
    ''' <summary>
    ''' Reads re-check rows for one exam; Load_ToChucThiPhucKhao_List_All below widens the scope to
    ''' a whole term and year.
    ''' </summary>
    Public Function Load_ToChucThiPhucKhao_List(ByVal ID_thi As Int32) As DataTable
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", ID_thi)
            Return UDB.SelectTableSP("sp_svToChucThiPhucKhao_Load_List", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_ToChucThiPhucKhao_List_All(ByVal Hoc_ky As Int32, ByVal Nam_hoc As String) As DataTable
        Try
            Dim Params(1) As SqlParameter
            Params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            Params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svToChucThiPhucKhao_Load_List_All", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends six fields from obj and returns the UDB.ExecuteSP result, not a new ID_phuc_khao.
    ''' </summary>
    Public Function Insert_ToChucThiPhucKhao(ByVal obj As ToChucThiPhucKhao) As Int32
        Try
            Dim Params(5) As SqlParameter
            Params(0) = New SqlParameter("@ID_thi", obj.ID_thi)
            Params(1) = New SqlParameter("@ID_ds_thi", obj.ID_ds_thi)
            Params(2) = New SqlParameter("@Lan", obj.Lan)
            Params(3) = New SqlParameter("@Diem1", obj.Diem1)
            Params(4) = New SqlParameter("@Diem2", obj.Diem2)
            Params(5) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            Return UDB.ExecuteSP("sp_svToChucThiPhucKhao_Insert", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The row is picked by the separate ID_phuc_khao argument, and all six fields from obj are
    ''' sent again.
    ''' </summary>
    Public Function Update_ToChucThiPhucKhao(ByVal obj As ToChucThiPhucKhao, ByVal ID_phuc_khao As Int32) As Int32
        Try
            Dim Params(6) As SqlParameter
            Params(0) = New SqlParameter("@ID_phuc_khao", ID_phuc_khao)
            Params(1) = New SqlParameter("@ID_thi", obj.ID_thi)
            Params(2) = New SqlParameter("@ID_ds_thi", obj.ID_ds_thi)
            Params(3) = New SqlParameter("@Lan", obj.Lan)
            Params(4) = New SqlParameter("@Diem1", obj.Diem1)
            Params(5) = New SqlParameter("@Diem2", obj.Diem2)
            Params(6) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            Return UDB.ExecuteSP("sp_svToChucThiPhucKhao_Update", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes a single re-check row by its own id.
    ''' </summary>
    Public Function Delete_ToChucThiPhucKhao(ByVal ID_phuc_khao As Int32) As Int32
        Try
            Dim Params(0) As SqlParameter
            Params(0) = New SqlParameter("@ID_phuc_khao", ID_phuc_khao)
            Return UDB.ExecuteSP("sp_svToChucThiPhucKhao_Delete", Params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#End Region
End Class
