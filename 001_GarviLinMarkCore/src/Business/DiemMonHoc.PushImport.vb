' Builds an in-memory list of per-student course score records (arrDiem) for one subject and
' writes attendance, component, theory-exam and practical-exam entries into it. Each constructor
' picks a scope: an exam session and room, a training program, a single score ID, or one student's
' transcript. It then builds QC for the given ID_he, loads conversion scores, passes the subject's
' program rows to Get_ThuocTinhHocPhan, loads the component list and fills arrDiem through
' Add_Diem. The Push_* methods find or create the parent Diem (a new one goes through
' Insert_Diem). They replace or append the child entry, skipping replacement when the existing
' entry reports itself locked, then write the record back into its arrDiem slot. The Import_*
' methods reload state for one student through KhoiTao_Import, build one entry, push it and save
' at once, so each call imports a single score on its own.
Imports GarviLin.CalcEngine
Imports GarviLin.MarkCore.Entity
Namespace Business
Partial Public Class DiemMonHoc

    ''' <summary>
    ''' Scope is one exam session (ID_thi) and room (ID_phong_thi): the subject rows, the component
    ''' layout and the score rows are all queried with both IDs.
    ''' </summary>
    Public Sub New(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer, ByVal Trac_nghiem As Boolean, ByVal Trac_nghiem1 As Boolean, ByVal dtDanhSachSinhVien As DataTable)
        mID_he = ID_he
        mLan_hoc = Lan_hoc
        mHoc_ky = Hoc_ky
        mNam_hoc = Nam_hoc
        mID_mon = ID_mon
        mID_thi = ID_thi
        mID_phong_thi = ID_phong_thi
        mdtDanhSachSinhVien = dtDanhSachSinhVien
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        Khong_hien_thi_tbcbp = QC.Doc_tham_so("Khong_hien_thi_tbcbp").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_DiemQuyDoi()
        Dim dtMonDiemToChucThi_Monhoc As DataTable = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_ToChucThi_Tracnghiem_List(ID_mon, ID_thi, ID_phong_thi)
        Call Get_ThuocTinhHocPhan(dtMonDiemToChucThi_Monhoc)
        Dim dtThanhPhanDiem As New DataTable
        ' The per-component table is fetched only while Cong_thuc_tinh_diem_TBCHP is empty after
        ' Get_ThuocTinhHocPhan; otherwise Load_ThanhPhanMon receives an empty DataTable.
        If Cong_thuc_tinh_diem_TBCHP = "" Then
            dtThanhPhanDiem = Load_ThanhPhanMonDiemToChucThiTracNghiem(ID_dv, ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_thi, ID_phong_thi)
        End If
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he.ToString, dtThanhPhanDiem, False)
        Dim dtDiemThi_TP As DataTable = Load_Diem_TongHop_ToChucThi_TracNghiem_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_thi, ID_phong_thi)
        ' The unfiltered default view is passed, so every row the query returned goes to Add_Diem.
        Call Add_Diem(dtDiemThi_TP.DefaultView())
    End Sub
    ''' <summary>
    ''' Scope is a subject within training program ID_dt, with the student list supplied by the
    ''' caller.
    ''' </summary>
    Public Sub New(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_dt As Integer, ByVal dtDanhSachSinhVien As DataTable)
        mID_he = ID_he
        mLan_hoc = Lan_hoc
        mHoc_ky = Hoc_ky
        mNam_hoc = Nam_hoc
        mID_mon = ID_mon
        mdtDanhSachSinhVien = dtDanhSachSinhVien
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        Khong_hien_thi_tbcbp = QC.Doc_tham_so("Khong_hien_thi_tbcbp").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_DiemQuyDoi()
        Dim dtMonDiem_MonHoc As DataTable = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_Nganh2_List(ID_mon, ID_dt)
        Call Get_ThuocTinhHocPhan(dtMonDiem_MonHoc)
        If mDon_vi_su_dung = "HVNG" Then
            ' Khoa_hoc comes from the first student row, and is 0 when the list is empty or that
            ' cell is blank. If() yields an Object here, which is converted to Integer on
            ' assignment.
            Dim Khoa_hoc As Integer = If(dtDanhSachSinhVien.Rows.Count > 0 AndAlso dtDanhSachSinhVien.Rows(0)("Khoa_hoc").ToString <> "", dtDanhSachSinhVien.Rows(0)("Khoa_hoc"), 0)
            Mon_hoc_cha = Check_MonCha(ID_mon, Khoa_hoc)
        End If
        Dim dtThanhPhanDiem As New DataTable
        If Cong_thuc_tinh_diem_TBCHP = "" Then
            dtThanhPhanDiem = Load_ThanhPhanMonDiemNganh2(ID_dv, ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_dt)
        End If
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he, dtThanhPhanDiem, False)
        Dim dtDiemThi_TP As DataTable = Load_Diem_TongHop_Nganh2_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_dt)
        Call Add_Diem(dtDiemThi_TP.DefaultView())
    End Sub
    ''' <summary>
    ''' Scope is a single score record ID_diem. ID_dt arrives as Double and CInt rounds it half to
    ''' even, so 2.5 becomes 2 before the program lookup.
    ''' </summary>
    Public Sub New(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_diem As Integer, ByVal ID_dt As Double)
        mID_he = ID_he
        mLan_hoc = Lan_hoc
        mHoc_ky = Hoc_ky
        mNam_hoc = Nam_hoc
        mID_mon = ID_mon
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_DiemQuyDoi()
        Dim dtMonDiem_MonHoc As DataTable = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_Nganh2_List(ID_mon, CInt(ID_dt))
        Call Get_ThuocTinhHocPhan(dtMonDiem_MonHoc)
        Dim dtThanhPhanDiem As New DataTable
        If Cong_thuc_tinh_diem_TBCHP = "" Then
            dtThanhPhanDiem = Load_ThanhPhanMonDiemID_diem(ID_dv, ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_diem)
        End If
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he, dtThanhPhanDiem, False)

        Dim dtDiemThi_TP As DataTable = Load_Diem_TongHop_ID_diem_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_diem)
        Call Add_Diem(dtDiemThi_TP.DefaultView())
    End Sub
    ''' <summary>
    ''' Scope is one student's transcript in program ID_dt. The student table is loaded here instead
    ''' of being passed in, and mLan_hoc is not set by this constructor.
    ''' </summary>
    Public Sub New(ByVal ID_he As Integer, ByVal ID_sv As Integer, ByVal ID_dt As Integer, Optional ByVal ID_mon As Integer = 0, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "")
        mID_he = ID_he
        mHoc_ky = Hoc_ky
        mNam_hoc = Nam_hoc
        mdtDanhSachSinhVien = Load_BangDiemSimhVien_ChuongTrinhDaoTao(ID_sv, ID_dt)
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Dim dtMonDiem_MonHoc As DataTable = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_Nganh2_List(ID_mon, ID_dt)
        Call Get_ThuocTinhHocPhan(dtMonDiem_MonHoc)
        Load_DiemQuyDoi()
        Dim dtThanhPhanDiem As New DataTable
        ' dtThanhPhanDiem is always empty here, whatever Cong_thuc_tinh_diem_TBCHP holds, so
        ' Load_ThanhPhanMon gets no per-component rows.
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he, dtThanhPhanDiem, False)
        ' The query gets 0 and "" rather than Hoc_ky and Nam_hoc, so it is not narrowed by term or
        ' year even though mHoc_ky and mNam_hoc were stored.
        Dim dtDiemThi_TP As DataTable = Load_Diem_TongHop_ID_SV_List(ID_dv, ID_sv, ID_dt, ID_mon, 0, "")
        Dim dvDiem As DataView = dtDiemThi_TP.DefaultView
        ' With the default ID_mon of 0 all subjects stay in view and mID_mon is left unset. For
        ' example, ID_mon = 12 gives the filter "ID_mon=12".
        If ID_mon > 0 Then
            dvDiem.RowFilter = "ID_mon=" & ID_mon.ToString
            mID_mon = ID_mon
        End If

        Call Add_Diem(dvDiem)
        ' Raised only after Add_Diem returns, so Add_Diem runs while the flag still holds its
        ' previous value.
        mLuu_diem_tung_sv = True
    End Sub

    Public Sub Push_DiemDanh(ByVal idx_diem As Integer, ByVal objDiem As Diem, ByVal idx_diem_danh As Integer, ByVal objDiemDanh As DiemDanh)
        ' A negative index always inserts a new record and appends it. Unlike Push_DiemThanhPhan,
        ' this method does no Tim_idx lookup first.
        If idx_diem < 0 Then
            Dim ID_diem As Integer = Insert_Diem(objDiem)
            objDiem.ID_diem = ID_diem
            arrDiem.Add(objDiem)
            idx_diem = arrDiem.Count - 1
        Else
            ' For an existing record the passed objDiem is ignored; only UserName is taken from
            ' the attendance entry.
            objDiem = arrDiem(idx_diem)
            objDiem.UserName = objDiemDanh.UserName
        End If
        ' A non-negative attendance index overwrites that slot with no lock check, and a negative
        ' one appends.
        If idx_diem_danh >= 0 Then
            objDiem.dsDiemDanh(idx_diem_danh) = objDiemDanh
        Else
            objDiem.dsDiemDanh.Add(objDiemDanh)
        End If

        ' Writes the record back into its slot so the list holds the updated object.
        arrDiem(idx_diem) = objDiem
    End Sub
    Public Sub Push_DiemThanhPhan(ByVal idx_diem As Integer, ByVal objDiem As Diem, ByVal objDiemTP As DiemThanhPhan)
        If idx_diem < 0 Then
            ' Searches again by (ID_sv, ID_mon, ID_dt) before inserting, so a caller passing -1
            ' for a student already in the list reuses that record.
            idx_diem = Tim_idx(objDiem.ID_sv, objDiem.ID_mon, objDiem.ID_dt)
            If idx_diem < 0 Then
                Dim ID_diem As Integer = Insert_Diem(objDiem)
                objDiem.ID_diem = ID_diem
                arrDiem.Add(objDiem)
                idx_diem = arrDiem.Count - 1
            Else
                ' Reached when the search finds the record; this branch, unlike a caller-supplied
                ' index, leaves UserName unchanged.
                objDiem = arrDiem(idx_diem)
            End If
        Else
            objDiem = arrDiem(idx_diem)
            objDiem.UserName = objDiemTP.UserName
        End If
        ' A component entry is identified by the pair (ID_thanh_phan, Lan_kiem_tra).
        Dim idx_diem_TP As Integer = objDiem.dsDiemThanhPhan.Tim_idx(objDiemTP.ID_thanh_phan, objDiemTP.Lan_kiem_tra)
        If idx_diem_TP >= 0 Then
            ' When the existing entry is locked, the new value is dropped without any error and
            ' the old one stays.
            If Not objDiem.dsDiemThanhPhan(idx_diem_TP).Check_Locked(objDiemTP.ID_thanh_phan, objDiemTP.Lan_kiem_tra) Then objDiem.dsDiemThanhPhan(idx_diem_TP) = objDiemTP
        Else
            objDiem.dsDiemThanhPhan.Add(objDiemTP)
        End If
        arrDiem(idx_diem) = objDiem
    End Sub

    Public Sub Push_DiemThiLyThuyet(ByVal idx_diem As Integer, ByVal objDiem As Diem, ByVal idx_diem_thi_lt As Integer, ByVal objDiemThiLT As DiemThi)
        ' Captured before branching because the existing-record branch replaces objDiem with the
        ' list entry; the value is then copied onto whichever object is kept.
        Dim diem_thuong_mon As Double = objDiem.Diem_thuong_mon
        If idx_diem < 0 Then
            ' A new record gets ID_he, the subject's practical/theory attributes and credit counts
            ' from this object's fields, after Insert_Diem has returned its ID.
            Dim ID_diem As Integer = Insert_Diem(objDiem)
            objDiem.ID_diem = ID_diem
            objDiem.ID_he = mID_he
            objDiem.Mon_thuc_hanh = Mon_thuc_hanh
            objDiem.Mon_ly_thuyet_thuc_hanh = Mon_ly_thuyet_thuc_hanh
            objDiem.So_hoc_trinh = So_hoc_trinh
            objDiem.So_hoc_trinh_thuc_hanh = So_hoc_trinh_thuc_hanh
            objDiem.Diem_thuong_mon = diem_thuong_mon
            arrDiem.Add(objDiem)
            idx_diem = arrDiem.Count - 1
        Else
            objDiem = arrDiem(idx_diem)
            objDiem.UserName = objDiemThiLT.UserName
            objDiem.Diem_thuong_mon = diem_thuong_mon
        End If

        If idx_diem_thi_lt >= 0 Then
            ' Chuyen_diem_thi_exam lets a locked entry be overwritten: locked with the flag False
            ' keeps the old score, locked with it True replaces it. Or evaluates both sides, so
            ' Check_Locked is called in every case.
            If Not objDiem.dsDiemThi(idx_diem_thi_lt).Check_Locked(objDiemThiLT.Lan_thi) Or Chuyen_diem_thi_exam Then objDiem.dsDiemThi(idx_diem_thi_lt) = objDiemThiLT
        Else
            objDiem.dsDiemThi.Add(objDiemThiLT)
        End If
        arrDiem(idx_diem) = objDiem
    End Sub
    Public Sub Push_DiemThiThucHanh(ByVal idx_diem As Integer, ByVal objDiem As Diem, ByVal idx_diem_thi_th As Integer, ByVal objDiemThiTH As DiemThucHanh)
        If idx_diem < 0 Then
            ' Same search-before-insert as Push_DiemThanhPhan, keyed on (ID_sv, ID_mon, ID_dt).
            idx_diem = Tim_idx(objDiem.ID_sv, objDiem.ID_mon, objDiem.ID_dt)
            If idx_diem < 0 Then
                Dim ID_diem As Integer = Insert_Diem(objDiem)
                ' Copies the same subject attributes as the theory path, but not Diem_thuong_mon.
                objDiem.ID_he = mID_he
                objDiem.ID_diem = ID_diem

                objDiem.Mon_thuc_hanh = Mon_thuc_hanh
                objDiem.Mon_ly_thuyet_thuc_hanh = Mon_ly_thuyet_thuc_hanh
                objDiem.So_hoc_trinh = So_hoc_trinh
                objDiem.So_hoc_trinh_thuc_hanh = So_hoc_trinh_thuc_hanh
                arrDiem.Add(objDiem)
                idx_diem = arrDiem.Count - 1
            Else
                objDiem = arrDiem(idx_diem)
            End If
        Else
            objDiem = arrDiem(idx_diem)
            objDiem.UserName = objDiemThiTH.UserName
        End If

        If idx_diem_thi_th >= 0 Then
            ' Unlike the theory path, no flag overrides the lock here, so a locked practical score
            ' is never replaced.
            If Not objDiem.dsDiemThucHanh(idx_diem_thi_th).Check_Locked(objDiemThiTH.Lan_thi_thuc_hanh) Then
                objDiem.dsDiemThucHanh(idx_diem_thi_th) = objDiemThiTH
            End If
        Else
            objDiem.dsDiemThucHanh.Add(objDiemThiTH)
        End If

        arrDiem(idx_diem) = objDiem

    End Sub
    ''' <summary>
    ''' Reloads class state for one student before a single import. The component table is always
    ''' fetched, with no formula check, and the score rows are limited to ID_sv.
    ''' </summary>
    Private Sub KhoiTao_Import(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_dt As Integer, ByVal ID_sv As Integer, ByVal UserName As String)
        mLan_hoc = Lan_hoc
        mHoc_ky = Hoc_ky
        mNam_hoc = Nam_hoc
        mID_mon = ID_mon
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_DiemQuyDoi()
        Dim dtThanhPhanDiem As DataTable = Load_ThanhPhanMonDiemSinhVien(ID_dv, ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_sv)
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he, dtThanhPhanDiem, False)
        Dim dtDiemThi_TP As DataTable = Load_Diem_TongHop_SinhVien_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_sv)
        Call Add_Diem(dtDiemThi_TP.DefaultView())
    End Sub
    Public Sub Import_DiemThanhPhan(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_dt As Integer, ByVal ID_sv As Integer, ByVal ID_thanh_phan As Integer, ByVal Ty_le As Double, ByVal Nhom_thanh_phan As Integer, ByVal Ty_le_nhom As Double, ByVal Diem As Double, ByVal UserName As String)
        KhoiTao_Import(ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_dt, ID_sv, UserName)
        Dim idx_diem As Integer
        Dim objDiem As New Diem
        Dim objDiemTP As New DiemThanhPhan

        ' When the student has no record yet, a fresh Diem carrying the keys is built; its ID_diem
        ' is assigned later by Insert_Diem inside Push_DiemThanhPhan.
        idx_diem = Tim_idx(ID_sv, ID_mon, ID_dt)
        If idx_diem >= 0 Then
            objDiem = arrDiem(idx_diem)
        Else
            objDiem.Hoc_ky = Hoc_ky
            objDiem.Nam_hoc = Nam_hoc
            objDiem.ID_mon = ID_mon
            objDiem.ID_dt = ID_dt
            objDiem.ID_sv = ID_sv
            objDiem.ID_dv = Me.ID_dv
            objDiem.UserName = UserName
        End If

        objDiemTP.Edited = True
        objDiemTP.Lan_hoc_TP = Lan_hoc
        objDiemTP.Hoc_ky_TP = Hoc_ky
        objDiemTP.Nam_hoc_TP = Nam_hoc
        objDiemTP.ID_thanh_phan = ID_thanh_phan
        objDiemTP.Diem = Diem
        objDiemTP.Ty_le = Ty_le
        objDiemTP.Ty_le_nhom = Ty_le_nhom
        objDiemTP.Nhom_thanh_phan = Nhom_thanh_phan
        objDiemTP.UserName = UserName
        ' With idx_diem = -1 the push repeats Tim_idx, finds nothing again and inserts; with a
        ' found index it reuses the list entry and takes UserName from objDiemTP.
        Call Push_DiemThanhPhan(idx_diem, objDiem, objDiemTP)
        ' Saving right after the push makes each Import_DiemThanhPhan call persist its own score.
        Call Save_DiemThanhPhanVaDiemDanh(1)
    End Sub

    Public Sub Import_DiemThi(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_dt As Integer, ByVal ID_sv As Integer, ByVal Lan_thi As Integer, ByVal Diem_thi As Double, ByVal UserName As String)
        KhoiTao_Import(ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_dt, ID_sv, UserName)

        Dim idx_diem As Integer
        Dim objDiem As New Diem
        Dim objDiemThiLT As New DiemThi
        Dim idx_diem_thi_l As Integer
        idx_diem = Tim_idx(ID_sv, ID_mon, ID_dt)
        If idx_diem >= 0 Then
            objDiem = arrDiem(idx_diem)
        Else
            objDiem.Hoc_ky = Hoc_ky
            objDiem.Nam_hoc = Nam_hoc
            objDiem.ID_mon = ID_mon
            objDiem.ID_dt = ID_dt
            objDiem.ID_sv = ID_sv
            objDiem.ID_dv = Me.ID_dv
            objDiem.UserName = UserName
        End If
        ' The existing theory entry is located by attempt number Lan_thi alone, and CInt converts
        ' whatever idx_diem_thi returns.
        idx_diem_thi_l = CInt(objDiem.dsDiemThi.idx_diem_thi(Lan_thi))
        objDiemThiLT.Edited = True
        objDiemThiLT.Lan_thi = Lan_thi
        objDiemThiLT.Lan_hoc_thi = Lan_hoc
        objDiemThiLT.Hoc_ky_thi = Hoc_ky
        objDiemThiLT.Nam_hoc_thi = Nam_hoc
        objDiemThiLT.Diem_thi = Diem_thi
        objDiemThiLT.UserName = UserName
        ' For an existing record objDiem is the list entry itself, so the bonus captured in
        ' Push_DiemThiLyThuyet is the stored Diem_thuong_mon. A new record carries the default
        ' value.
        Call Push_DiemThiLyThuyet(idx_diem, objDiem, idx_diem_thi_l, objDiemThiLT)
        ' Theory and practical imports share this save method.
        Call Save_DiemThiLyThuyetVaThucHanh(1)
    End Sub
    Public Sub Import_DiemThucHanh(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_dt As Integer, ByVal ID_sv As Integer, ByVal Lan_thi As Integer, ByVal Diem_thuc_hanh As Double, ByVal UserName As String)
        KhoiTao_Import(ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_dt, ID_sv, UserName)
        Dim idx_diem As Integer
        Dim objDiem As New Diem
        Dim objDiemThiTH As New DiemThucHanh
        Dim idx_diem_thi_th As Integer
        idx_diem = Tim_idx(ID_sv, ID_mon, ID_dt)
        If idx_diem >= 0 Then
            objDiem = arrDiem(idx_diem)
        Else
            objDiem.Hoc_ky = Hoc_ky
            objDiem.Nam_hoc = Nam_hoc
            objDiem.ID_mon = ID_mon
            objDiem.ID_dt = ID_dt
            objDiem.ID_sv = ID_sv
            objDiem.ID_dv = Me.ID_dv
            objDiem.UserName = UserName
        End If
        ' This lookup receives the attempt, study round, term and year, whereas the theory lookup
        ' receives only the attempt number.
        idx_diem_thi_th = CInt(objDiem.dsDiemThucHanh.idx_diem_thuc_hanh(Lan_thi, Lan_hoc, Hoc_ky, Nam_hoc))
        objDiemThiTH.Edited = True
        objDiemThiTH.Lan_thi_thuc_hanh = Lan_thi
        objDiemThiTH.Lan_hoc_thuc_hanh = Lan_hoc
        objDiemThiTH.Hoc_ky_thuc_hanh = Hoc_ky
        objDiemThiTH.Nam_hoc_thuc_hanh = Nam_hoc
        objDiemThiTH.Diem_thuc_hanh = Diem_thuc_hanh
        objDiemThiTH.UserName = UserName
        ' Push_DiemThiThucHanh searches again when idx_diem is -1, then inserts only if the
        ' student is still not found.
        Call Push_DiemThiThucHanh(idx_diem, objDiem, idx_diem_thi_th, objDiemThiTH)
        Call Save_DiemThiLyThuyetVaThucHanh(1)
    End Sub
End Class
End Namespace
