' Loads everything needed to enter and compute one subject's grades for a group of students. Four
' of the constructors pick a scope (administrative class list, planned class, credit class, or an
' exam room and bag) and then run the same sequence. They store the scope in the m-prefixed
' fields, read unit settings, rebuild QC for the given system, load grade-conversion data and the
' subject's curriculum attributes, and fetch the subject's grade components. Last, they pass the
' combined grade rows for that scope to Add_Diem. The component lookup depends on
' Get_ThuocTinhHocPhan having run first, because it checks Cong_thuc_tinh_diem_TBCHP.
Imports GarviLin.MarkCore.Business
Imports GarviLin.MarkCore.DataAccess
Imports GarviLin.MarkCore.Entity
Namespace Business
Partial Public Class DiemMonHoc

    Dim strUnicode As String = "AÁÀẢẠÃaáàảạãĂẮẰẲẶẴăắằẳặẵÂẤẨẬẪâấầậẫBbCcDdĐđEÉÈẺẼẸeéèẻẽẹÊẾỀỂỄỆêếềểễệFfGgHhIÍÌỈĨỊiíìỉĩịJjKkLlMmNnOÓÒỎÕỌoóòỏõọÔỐỒỔỖỘôốồổỗộƠỚỜỞỠỢơớờởỡợPpQqRrSsTtUÚÙỦŨỤuúùủũụƯỨỪỬỮỰưứừửựVvXxYÝỲỶỸỴyýỳỷỹỵ"
    ''' <summary>
    ''' Starts as a default-built instance. Each constructor reads its Don_vi_su_dung and
    ''' Khong_hien_thi_tbcbp parameters through this default instance before replacing it with one
    ''' built for the given ID_he.
    ''' </summary>
    Dim QC As New QuyCheDaoTaoCore
    Dim mDon_vi_su_dung As String = ""
    '-------------------------------
    Public Khong_hien_thi_tbcbp As String = ""
    ''' <summary>
    ''' Unit code passed as the first argument to every component and combined-grade load in the
    ''' constructors below.
    ''' </summary>
    Dim ID_dv As String = "P1"
    Dim arrDiem As New ArrayList
    ''' <summary>
    ''' Student list given to the scoped constructors. The HVNG branches read Khoa_hoc from its
    ''' first row only.
    ''' </summary>
    Dim mdtDanhSachSinhVien As DataTable
    ' Điểm quy đổi
    Dim dsDiemQuyDoi As New GarviLin.MarkCore.Entity.DiemQuyDoi
    Dim dsDiemQuyDoiHe As New GarviLin.MarkCore.Entity.DiemQuyDoi
    Dim dsThanhPhanDiem As New GarviLin.MarkCore.Entity.ThanhPhanDiem
    ''' <summary>
    ''' Grade components for the subject, filled by every constructor except the parameterless one.
    ''' </summary>
    Dim mDanhSachThanhPhan As DataTable
    Dim So_thanh_phan_chon As Integer = 0
    Dim mMon_thuc_hanh As Boolean = False
    Dim mMon_ly_thuyet_thuc_hanh As Boolean = False
    Dim mMon_tot_nghiep As Boolean = False
    Dim mMon_dieu_kien_tot_nghiep As Boolean = False
    Dim mMon_chung_chi As Boolean = False
    Dim mMon_chuyen_nganh As Boolean = False
    Dim mThang_nhap_diem As Integer = 10
    Dim mDiem_TBCHP_dat As Integer = 0
    Dim mDiem_thi_dat As Integer = 0
    Dim mID_mon_cha As Integer = 0
#Region " Chương trình đào tạo "
    Dim mSo_hoc_trinh As Double = 0
    Dim mSo_tiet_LT As Double = 0
    Dim mSo_tiet_TH As Double = 0
    Dim mSo_tiet_BT As Double = 0
    Dim mTong_so_tiet As Double = 0
    Dim mSo_hoc_trinh_thuc_hanh As Double = 0
    Dim mKhong_tinh_TBCHT As Integer = 0
    Dim mCong_thuc_tinh_diem_TBCHP As String = ""
    Dim mCong_thuc_tinh_diem_TBCBP As String = ""
    Dim mLan_hoc As Integer
    Dim mHoc_ky As Integer
    Dim mID_mon As Integer
    Dim mID_thi As Integer
    Dim mID_phong_thi As Integer
    Dim mTui_so As Integer
    Dim mLan_thi As Integer
#End Region

    Dim mCap_nhat_diem_hoc_phan As Boolean
    Dim mCap_nhat_dieu_kien_du_thi As Boolean
    Dim mNam_hoc As String
    Dim mdsID_lop As String
    Dim mKy_hieu, mTen_mon, mTen_tieng_anh As String
    Dim mMa_khoa_phu_trach As String = ""
    Dim mSo_sv_khong_thi As Integer = 0
    Dim mNgay_thi As String = ""

    Dim mID_mon_tc As Integer = 0
    Dim mID_lop_tc As Integer = 0 ' Đang để lưu biến tạm cho ID_lop_tc, xử lý trong chức năng lưu điểm. VAR: ID_lop_tc, mID_lop_TC
    Dim mLan_thi_tu As Integer = 1
    Dim mLuu_diem_tung_sv As Boolean = False
    Dim mTotalSeconds_Database As Double
    Dim mTotalSeconds_Process As Double

    Dim mID_lop_hc As Integer = 0
    Dim ID_lop_tc As Integer = 0 'Lưu biến tạm cho mID_lop_tc bên giao diện nhập điểm. VAR: ID_lop_TC, mID_lop_tc bên giao diện
    Dim ID_phong_thi As Integer = 0
    Public mID_he As Integer = 0 ' Hệ quản lý điểm
    Public Import_excel_diem_thi As Boolean = False
    Public Chuyen_diem_thi_exam As Boolean = False
    ''' <summary>
    ''' Set only inside the HVNG branches of three scoped constructors. The planned-class
    ''' constructor and other units leave it False.
    ''' </summary>
    Public Mon_hoc_cha As Boolean = False
    Public Khong_quy_doi_diem_chu As Boolean = False
    Private Locked_Diem_TP_Auto As Boolean = False

    '-------------------------------------------------------------

    Public Sub New()
        mTotalSeconds_Database = 0
        mTotalSeconds_Process = 0
    End Sub

    ''' <summary>
    ''' Used where only the system is known, so the component list is built from an empty table
    ''' instead of a subject-specific one.
    ''' </summary>
    Public Sub New(ByVal ID_he As Integer)
        mID_he = ID_he
        ' The unit parameter is read before QC is rebuilt for ID_he, so it comes from the default
        ' instance.
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Dim dt As New DataTable 'Lay thanh phan mac dinh 1 he vi chi dung ben Phong Day tao khi chua co chuong trinh dao tao theo Lan_hoc, Hoc_ky -- imporexcel
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he, dt)
        mTotalSeconds_Database = 0
        mTotalSeconds_Process = 0
    End Sub


    ' --------------------------------------------------------------
    Public Sub New(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal dsID_lop As String, ByVal dtDanhSachSinhVien As DataTable, Optional ByVal Chon_thanh_phan_mac_dinh As Boolean = False)
        mID_he = ID_he
        mLan_hoc = Lan_hoc
        mHoc_ky = Hoc_ky
        mNam_hoc = Nam_hoc
        mID_mon = ID_mon
        mdsID_lop = dsID_lop
        ' With no comma the text is taken as a single class and stored in mID_lop_hc through VB's
        ' implicit string-to-integer conversion. For example, "25" becomes 25, while "25,26"
        ' leaves mID_lop_hc at 0.
        If dsID_lop IsNot Nothing AndAlso Not dsID_lop.Contains(",") Then
            mID_lop_hc = dsID_lop ' 1 lop
        End If
        mdtDanhSachSinhVien = dtDanhSachSinhVien
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        Khong_hien_thi_tbcbp = QC.Doc_tham_so("Khong_hien_thi_tbcbp").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_DiemQuyDoi()
        ' Curriculum details for this subject across the listed classes, term and year.
        ' Get_ThuocTinhHocPhan copies the subject attributes from them.
        Dim dtChuongTrinhDaoTaoChiTiet As DataTable = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopHanhChinh_List(ID_mon, dsID_lop, Hoc_ky, Nam_hoc)
        Get_ThuocTinhHocPhan(dtChuongTrinhDaoTaoChiTiet)
        Dim Khoa_hoc As Integer
        Select Case mDon_vi_su_dung
            Case "HVNG" ' Rất ít sinh viên được chuyển
                ' Khoa_hoc stays 0 when the student list is empty or the first row's Khoa_hoc is
                ' blank, and Check_MonCha then receives 0. Otherwise the first student's value is
                ' used for the whole list.
                If dtDanhSachSinhVien.Rows.Count > 0 AndAlso dtDanhSachSinhVien.Rows(0)("Khoa_hoc").ToString <> "" Then
                    Khoa_hoc = dtDanhSachSinhVien.Rows(0)("Khoa_hoc")
                End If
                Mon_hoc_cha = Check_MonCha(ID_mon, Khoa_hoc) ' Khoa hoc moi chuyen qua thi moi param
        End Select


        'Lấy danh sách thành phần của Môn: Để cho tính thử TBCP, TBCBP. Tức là bên hàm tính toán chung vẫn phải bao gồm tính thử
        Dim dtThanhPhanMonHoc As New DataTable
        ' The class-specific component table is fetched only when no component-average formula is
        ' set. Otherwise an empty table goes to Load_ThanhPhanMon.
        If Cong_thuc_tinh_diem_TBCHP = "" Then
            dtThanhPhanMonHoc = Load_ThanhPhanMonDiemLopHanhChinh(ID_dv, ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, dsID_lop)
        End If
        ' Chon_thanh_phan_mac_dinh is forwarded unchanged.
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he, dtThanhPhanMonHoc, Chon_thanh_phan_mac_dinh)

        ' The combined grade rows for the scope are loaded last and handed to Add_Diem as a view,
        ' after components and subject attributes are already in place.
        Dim dt As DataTable = Load_Diem_TongHop_LopHanhChinh_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, dsID_lop)
        Add_Diem(dt.DefaultView)
    End Sub

    '--------------------------------------------------------------
    Public Sub New(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_lop_kh As Integer, ByVal dtDanhSachSinhVien As DataTable, Optional ByVal Chon_thanh_phan_mac_dinh As Boolean = False)
        mID_he = ID_he
        mLan_hoc = Lan_hoc
        mHoc_ky = Hoc_ky
        mNam_hoc = Nam_hoc
        mID_mon = ID_mon
        ' The integer class id is stored in the string field through implicit conversion, e.g. 12
        ' becomes "12".
        mdsID_lop = ID_lop_kh
        mdtDanhSachSinhVien = dtDanhSachSinhVien
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        Khong_hien_thi_tbcbp = QC.Doc_tham_so("Khong_hien_thi_tbcbp").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_DiemQuyDoi()
        ' The single planned-class id goes to the same curriculum loader the administrative-class
        ' constructor uses.
        Dim dtChuongTrinhDaoTaoChiTiet As DataTable = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopHanhChinh_List(ID_mon, ID_lop_kh, Hoc_ky, Nam_hoc)
        Get_ThuocTinhHocPhan(dtChuongTrinhDaoTaoChiTiet)

        'Lấy danh sách thành phần của Môn: Để cho tính thử TBCP, TBCBP. Tức là bên hàm tính toán chung vẫn phải bao gồm tính thử
        Dim dtThanhPhanMonHoc As New DataTable
        If Cong_thuc_tinh_diem_TBCHP = "" Then
            dtThanhPhanMonHoc = Load_ThanhPhanMonDiemLopKeHoach(ID_dv, ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_lop_kh)
        End If
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he, dtThanhPhanMonHoc, Chon_thanh_phan_mac_dinh)

        Dim dt As DataTable = Load_Diem_TongHop_LopKeHoach_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_lop_kh)
        Add_Diem(dt.DefaultView)
    End Sub

    ' --------------------------------------------------------------
    Public Sub New(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_mon_tc As Integer, ByVal ID_lop_tc As Integer, ByVal dtDanhSachSinhVien As DataTable, Optional ByVal Chon_thanh_phan_mac_dinh As Boolean = False)
        mID_he = ID_he
        mLan_hoc = Lan_hoc
        mHoc_ky = Hoc_ky
        mNam_hoc = Nam_hoc
        mID_mon = ID_mon
        mID_mon_tc = ID_mon_tc
        mID_lop_tc = ID_lop_tc
        mdtDanhSachSinhVien = dtDanhSachSinhVien
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        Khong_hien_thi_tbcbp = QC.Doc_tham_so("Khong_hien_thi_tbcbp").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_DiemQuyDoi()
        ' Curriculum lookup here is keyed by the subject and credit-class ids only, without term
        ' or year.
        Dim dtChuongTrinhDaoTaoChiTiet As DataTable = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_LopTinChi_List(ID_mon, ID_mon_tc, ID_lop_tc)
        Get_ThuocTinhHocPhan(dtChuongTrinhDaoTaoChiTiet)
        Dim Khoa_hoc As Integer
        Select Case mDon_vi_su_dung
            Case "HVNG"  ' Rất ít sinh viên được chuyển
                If dtDanhSachSinhVien.Rows.Count > 0 AndAlso dtDanhSachSinhVien.Rows(0)("Khoa_hoc").ToString <> "" Then
                    Khoa_hoc = dtDanhSachSinhVien.Rows(0)("Khoa_hoc")
                End If
                Mon_hoc_cha = Check_MonCha(ID_mon, Khoa_hoc) ' Khoa hoc moi chuyen qua thi moi param
        End Select

        'Lấy danh sách thành phần của Môn: Để cho tính thử TBCP, TBCBP. Tức là bên hàm tính toán chung vẫn phải bao gồm tính thử
        Dim dtThanhPhanMonHoc As New DataTable
        If Cong_thuc_tinh_diem_TBCHP = "" Then
            dtThanhPhanMonHoc = Load_ThanhPhanMonDiemLopTinChi(ID_dv, ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_mon_tc, ID_lop_tc)
        End If
        ' ID_he is passed as text here, while the class-based constructors pass the integer.
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he.ToString, dtThanhPhanMonHoc, Chon_thanh_phan_mac_dinh)

        Dim dt As DataTable = Load_Diem_TongHop_LopTinChi_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_mon_tc, ID_lop_tc)
        Add_Diem(dt.DefaultView)
    End Sub

    ' --------------------------------------------------------------
    Public Sub New(ByVal ID_he As Integer, ByVal Lan_hoc As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon As Integer, ByVal ID_thi As Integer, ByVal ID_phong_thi As Integer, ByVal Tui_so As Integer, ByVal dtDanhSachSinhVien As DataTable)
        mID_he = ID_he
        mLan_hoc = Lan_hoc
        mHoc_ky = Hoc_ky
        mNam_hoc = Nam_hoc
        mID_mon = ID_mon
        mID_thi = ID_thi
        mID_phong_thi = ID_phong_thi
        mTui_so = Tui_so
        mdtDanhSachSinhVien = dtDanhSachSinhVien
        mDon_vi_su_dung = QC.Doc_tham_so("Don_vi_su_dung").ToString
        Khong_hien_thi_tbcbp = QC.Doc_tham_so("Khong_hien_thi_tbcbp").ToString
        QC = New QuyCheDaoTaoCore(ID_he)
        Load_DiemQuyDoi()
        ' Curriculum details are found through the exam session, room and bag rather than through
        ' a class.
        Dim dtChuongTrinhDaoTaoChiTiet As DataTable = Load_ChuongTrinhDaoTaoChiTiet_MonHoc_ToChucThi_List(ID_mon, ID_thi, ID_phong_thi, Tui_so)
        Get_ThuocTinhHocPhan(dtChuongTrinhDaoTaoChiTiet)
        Dim Khoa_hoc As Integer
        Select Case mDon_vi_su_dung
            Case "HVNG"   ' Rất ít sinh viên được chuyển
                If dtDanhSachSinhVien.Rows.Count > 0 AndAlso dtDanhSachSinhVien.Rows(0)("Khoa_hoc").ToString <> "" Then
                    Khoa_hoc = dtDanhSachSinhVien.Rows(0)("Khoa_hoc")
                End If
                Mon_hoc_cha = Check_MonCha(ID_mon, Khoa_hoc) ' Khoa hoc moi chuyen qua thi moi param
        End Select

        'Lấy danh sách thành phần của Môn: Để cho tính thử TBCP, TBCBP. Tức là bên hàm tính toán chung vẫn phải bao gồm tính thử
        Dim dtThanhPhanMonHoc As New DataTable
        If Cong_thuc_tinh_diem_TBCHP = "" Then
            ' Component lookup for the room and bag, used only when Cong_thuc_tinh_diem_TBCHP is
            ' empty.
            dtThanhPhanMonHoc = Load_ThanhPhanMonDiemToChucThi(ID_dv, ID_he, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_thi, ID_phong_thi, Tui_so)
        End If
        mDanhSachThanhPhan = Load_ThanhPhanMon(ID_dv, ID_he.ToString, dtThanhPhanMonHoc)

        ' Combined grades for the students in this room and bag, loaded after the components so
        ' Add_Diem runs with them in place.
        Dim dt As DataTable = Load_Diem_TongHop_ToChucThi_List(ID_dv, Lan_hoc, Hoc_ky, Nam_hoc, ID_mon, ID_thi, ID_phong_thi, Tui_so)
        Add_Diem(dt.DefaultView)
    End Sub

End Class

End Namespace
