''' <summary>
''' Holds a single record's values in private fields. Each value is exposed through a read/write
''' property that returns the field or overwrites it, with no validation, conversion or side effect.
''' With no constructor declared, a new instance starts with every String at "", every Integer at 0,
''' every Boolean at False and every Date at Date.MinValue. Callers then fill it property by
''' property in any order. No property reads or changes another, so a flag such as Dang_vien,
''' Doan_vien, Tham_gia_quan_doi or Thuong_tat is never kept in step with the dates and texts
''' declared beside it. As a class, an instance is shared by reference, not copied.
''' </summary>
Public Class HoSoChinhTri
    ''' <summary>
    ''' Integer fields in this class start at 0 and accept any value, including negatives; nothing
    ''' here checks or interprets the number.
    ''' </summary>
    Private mID_can_bo As Integer = 0
    ''' <summary>
    ''' Setting this flag to False leaves So_the_dang_vien, Ngay_vao_dang, Ngay_vao_dang_chinh_thuc
    ''' and Noi_ket_nap_dang holding whatever was last assigned; the class does not clear or require
    ''' them.
    ''' </summary>
    Private mDang_vien As Boolean = False
    Private mSo_the_dang_vien As String = ""
    ''' <summary>
    ''' A Date field with no initializer holds Date.MinValue until set. The class has no nullable
    ''' date, so that value is the only way it can show a date that was never entered.
    ''' </summary>
    Private mNgay_vao_dang As Date
    ''' <summary>
    ''' Not compared with Ngay_vao_dang; the class stores this date even when it is earlier than
    ''' that one.
    ''' </summary>
    Private mNgay_vao_dang_chinh_thuc As Date
    Private mNoi_ket_nap_dang As String = ""
    ''' <summary>
    ''' Independent of Ngay_vao_doan and Noi_vao_doan, just as Dang_vien is independent of its own
    ''' fields.
    ''' </summary>
    Private mDoan_vien As Boolean = False
    Private mNgay_vao_doan As Date
    Private mNoi_vao_doan As String = ""
    ''' <summary>
    ''' String fields start as "" so a getter returns an empty string, not Nothing, until a setter
    ''' assigns something else.
    ''' </summary>
    Private mTinh_trang_suc_khoe As String = ""
    ''' <summary>
    ''' Chieu_cao and Can_nang are held as text, so no parsing or unit check happens here; "170" and
    ''' "1m70" are both stored exactly as given.
    ''' </summary>
    Private mChieu_cao As String = ""
    Private mCan_nang As String = ""
    Private mNhom_mau As String = ""
    ''' <summary>
    ''' Like the other flags, this does not reset Ngay_nhap_ngu, Cap_bac, Chuc_vu_quan_doi,
    ''' Ngay_xuat_ngu or Ly_do_xuat_ngu when changed.
    ''' </summary>
    Private mTham_gia_quan_doi As Boolean = False
    Private mNgay_nhap_ngu As Date
    ''' <summary>
    ''' Each Date in this group is set on its own, and no ordering is enforced among Ngay_nhap_ngu,
    ''' Ngay_tham_gia_CM and Ngay_xuat_ngu.
    ''' </summary>
    Private mNgay_tham_gia_CM As Date
    Private mCap_bac As String = ""
    Private mChuc_vu_quan_doi As String = ""
    Private mNgay_xuat_ngu As Date
    Private mLy_do_xuat_ngu As String = ""
    ''' <summary>
    ''' Setting this to False leaves Muc_do_thuong_tat and Phan_tram_thuong_tat untouched.
    ''' </summary>
    Private mThuong_tat As Boolean = False
    Private mMuc_do_thuong_tat As String = ""
    ''' <summary>
    ''' Stored as a String, not a number, so there is no 0 to 100 range check, and text such as
    ''' "21%" is kept unchanged.
    ''' </summary>
    Private mPhan_tram_thuong_tat As String = ""
    Private mTrinh_do_giao_duc_pho_thong As String = ""
    Private mKien_thuc_an_ninh_quoc_phong As String = ""
    ''' <summary>
    ''' ID_hoc_ham, ID_hoc_vi and ID_chuc_danh are plain Integers starting at 0; the class keeps no
    ''' link between them and the text fields.
    ''' </summary>
    Private mID_hoc_ham As Integer = 0
    ''' <summary>
    ''' An Integer starting at 0 with no range enforced; any Integer, including 0 or a negative, is
    ''' accepted.
    ''' </summary>
    Private mNam_phong_tang_hoc_ham As Integer = 0
    Private mID_hoc_vi As Integer = 0
    Private mID_chuc_danh As Integer = 0
    ''' <summary>
    ''' Its property sits near the end of the region, after Trinh_do_ngoai_ngu, so field order and
    ''' property order differ here.
    ''' </summary>
    Private mHang_vien_chuc As String = ""
    Private mSo_truong_cong_tac As String = ""
    Private mTham_gia_to_chuc_chinh_tri_xa_hoi As String = ""
    Private mDanh_hieu_phong_tang As String = ""
    ''' <summary>
    ''' Three separate strings; nothing joins, splits or orders them, and each is read and written
    ''' on its own.
    ''' </summary>
    Private mLich_su_ban_than1 As String = ""
    Private mLich_su_ban_than2 As String = ""
    Private mLich_su_ban_than3 As String = ""
    ''' <summary>
    ''' Nothing in the class stamps these four audit fields; their values come only from callers
    ''' through the setters.
    ''' </summary>
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date
    Private mModifyDate As Date
    ''' <summary>
    ''' Declared after the audit fields, and not tied to ID_chuc_danh; changing one leaves the other
    ''' as it was.
    ''' </summary>
    Private mNgay_bo_nhiem_chuc_danh As Date
    ''' <summary>
    ''' Has no initializer, but a Boolean field defaults to False anyway, the same as the fields
    ''' that say = False.
    ''' </summary>
    Private mGia_dinh_liet_si As Boolean
    Private mHuan_huy_chuong As String = ""
    ''' <summary>
    ''' These level fields are free text with "" as the starting value; no list of allowed values is
    ''' checked.
    ''' </summary>
    Private mTrinh_do_ly_luan_chinh_tri As String = ""
    Private mTrinh_do_quan_ly_nha_nuoc As String = ""
    Private mTrinh_do_ngoai_ngu As String = ""
    Private mTrinh_do_tin_hoc As String = ""
    Private mLinh_vuc_cong_tac As String = ""
    Private mTieng_dan_toc As String = ""

#Region "Public Properties"
    ''' <summary>
    ''' Every property in this region follows one pattern: Get returns the backing field and Set
    ''' stores value unchanged. Passing Nothing to a String setter stores Nothing, replacing the ""
    ''' initial value.
    ''' </summary>
    Public Property ID_can_bo() As Integer
        Get
            Return mID_can_bo
        End Get
        Set(ByVal value As Integer)
            mID_can_bo = value
        End Set
    End Property

    Public Property Dang_vien() As Boolean
        Get
            Return mDang_vien
        End Get
        Set(ByVal value As Boolean)
            mDang_vien = value
        End Set
    End Property

    Public Property So_the_dang_vien() As String
        Get
            Return mSo_the_dang_vien
        End Get
        Set(ByVal value As String)
            mSo_the_dang_vien = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing to a Date property stores Date.MinValue, because Nothing means the type's
    ''' default for a value type.
    ''' </summary>
    Public Property Ngay_vao_dang() As Date
        Get
            Return mNgay_vao_dang
        End Get
        Set(ByVal value As Date)
            mNgay_vao_dang = value
        End Set
    End Property

    Public Property Ngay_vao_dang_chinh_thuc() As Date
        Get
            Return mNgay_vao_dang_chinh_thuc
        End Get
        Set(ByVal value As Date)
            mNgay_vao_dang_chinh_thuc = value
        End Set
    End Property

    Public Property Noi_ket_nap_dang() As String
        Get
            Return mNoi_ket_nap_dang
        End Get
        Set(ByVal value As String)
            mNoi_ket_nap_dang = value
        End Set
    End Property

    Public Property Doan_vien() As Boolean
        Get
            Return mDoan_vien
        End Get
        Set(ByVal value As Boolean)
            mDoan_vien = value
        End Set
    End Property

    Public Property Ngay_vao_doan() As Date
        Get
            Return mNgay_vao_doan
        End Get
        Set(ByVal value As Date)
            mNgay_vao_doan = value
        End Set
    End Property

    Public Property Noi_vao_doan() As String
        Get
            Return mNoi_vao_doan
        End Get
        Set(ByVal value As String)
            mNoi_vao_doan = value
        End Set
    End Property

    Public Property Tinh_trang_suc_khoe() As String
        Get
            Return mTinh_trang_suc_khoe
        End Get
        Set(ByVal value As String)
            mTinh_trang_suc_khoe = value
        End Set
    End Property

    ''' <summary>
    ''' Returns whatever text was stored; callers that need a number must convert it themselves, and
    ''' a conversion of non-numeric text such as "" throws.
    ''' </summary>
    Public Property Chieu_cao() As String
        Get
            Return mChieu_cao
        End Get
        Set(ByVal value As String)
            mChieu_cao = value
        End Set
    End Property

    Public Property Can_nang() As String
        Get
            Return mCan_nang
        End Get
        Set(ByVal value As String)
            mCan_nang = value
        End Set
    End Property

    Public Property Nhom_mau() As String
        Get
            Return mNhom_mau
        End Get
        Set(ByVal value As String)
            mNhom_mau = value
        End Set
    End Property

    Public Property Tham_gia_quan_doi() As Boolean
        Get
            Return mTham_gia_quan_doi
        End Get
        Set(ByVal value As Boolean)
            mTham_gia_quan_doi = value
        End Set
    End Property

    Public Property Ngay_nhap_ngu() As Date
        Get
            Return mNgay_nhap_ngu
        End Get
        Set(ByVal value As Date)
            mNgay_nhap_ngu = value
        End Set
    End Property

    Public Property Ngay_tham_gia_CM() As Date
        Get
            Return mNgay_tham_gia_CM
        End Get
        Set(ByVal value As Date)
            mNgay_tham_gia_CM = value
        End Set
    End Property

    Public Property Cap_bac() As String
        Get
            Return mCap_bac
        End Get
        Set(ByVal value As String)
            mCap_bac = value
        End Set
    End Property

    Public Property Chuc_vu_quan_doi() As String
        Get
            Return mChuc_vu_quan_doi
        End Get
        Set(ByVal value As String)
            mChuc_vu_quan_doi = value
        End Set
    End Property

    Public Property Ngay_xuat_ngu() As Date
        Get
            Return mNgay_xuat_ngu
        End Get
        Set(ByVal value As Date)
            mNgay_xuat_ngu = value
        End Set
    End Property

    Public Property Ly_do_xuat_ngu() As String
        Get
            Return mLy_do_xuat_ngu
        End Get
        Set(ByVal value As String)
            mLy_do_xuat_ngu = value
        End Set
    End Property

    Public Property Thuong_tat() As Boolean
        Get
            Return mThuong_tat
        End Get
        Set(ByVal value As Boolean)
            mThuong_tat = value
        End Set
    End Property

    Public Property Muc_do_thuong_tat() As String
        Get
            Return mMuc_do_thuong_tat
        End Get
        Set(ByVal value As String)
            mMuc_do_thuong_tat = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored text as is, so the value can be any string.
    ''' </summary>
    Public Property Phan_tram_thuong_tat() As String
        Get
            Return mPhan_tram_thuong_tat
        End Get
        Set(ByVal value As String)
            mPhan_tram_thuong_tat = value
        End Set
    End Property

    Public Property Trinh_do_giao_duc_pho_thong() As String
        Get
            Return mTrinh_do_giao_duc_pho_thong
        End Get
        Set(ByVal value As String)
            mTrinh_do_giao_duc_pho_thong = value
        End Set
    End Property

    Public Property Kien_thuc_an_ninh_quoc_phong() As String
        Get
            Return mKien_thuc_an_ninh_quoc_phong
        End Get
        Set(ByVal value As String)
            mKien_thuc_an_ninh_quoc_phong = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns 0 until a value is set, and that 0 is indistinguishable from a real 0
    ''' assigned by a caller.
    ''' </summary>
    Public Property ID_hoc_ham() As Integer
        Get
            Return mID_hoc_ham
        End Get
        Set(ByVal value As Integer)
            mID_hoc_ham = value
        End Set
    End Property

    Public Property Nam_phong_tang_hoc_ham() As Integer
        Get
            Return mNam_phong_tang_hoc_ham
        End Get
        Set(ByVal value As Integer)
            mNam_phong_tang_hoc_ham = value
        End Set
    End Property

    Public Property ID_hoc_vi() As Integer
        Get
            Return mID_hoc_vi
        End Get
        Set(ByVal value As Integer)
            mID_hoc_vi = value
        End Set
    End Property

    Public Property ID_chuc_danh() As Integer
        Get
            Return mID_chuc_danh
        End Get
        Set(ByVal value As Integer)
            mID_chuc_danh = value
        End Set
    End Property

    Public Property So_truong_cong_tac() As String
        Get
            Return mSo_truong_cong_tac
        End Get
        Set(ByVal value As String)
            mSo_truong_cong_tac = value
        End Set
    End Property

    Public Property Tham_gia_to_chuc_chinh_tri_xa_hoi() As String
        Get
            Return mTham_gia_to_chuc_chinh_tri_xa_hoi
        End Get
        Set(ByVal value As String)
            mTham_gia_to_chuc_chinh_tri_xa_hoi = value
        End Set
    End Property

    Public Property Danh_hieu_phong_tang() As String
        Get
            Return mDanh_hieu_phong_tang
        End Get
        Set(ByVal value As String)
            mDanh_hieu_phong_tang = value
        End Set
    End Property

    Public Property Lich_su_ban_than1() As String
        Get
            Return mLich_su_ban_than1
        End Get
        Set(ByVal value As String)
            mLich_su_ban_than1 = value
        End Set
    End Property

    Public Property Lich_su_ban_than2() As String
        Get
            Return mLich_su_ban_than2
        End Get
        Set(ByVal value As String)
            mLich_su_ban_than2 = value
        End Set
    End Property

    Public Property Lich_su_ban_than3() As String
        Get
            Return mLich_su_ban_than3
        End Get
        Set(ByVal value As String)
            mLich_su_ban_than3 = value
        End Set
    End Property

    ''' <summary>
    ''' Only a setter call changes this; creating or modifying the object through other properties
    ''' does not update it.
    ''' </summary>
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal value As String)
            mCreateUserName = value
        End Set
    End Property

    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal value As String)
            mModifyUserName = value
        End Set
    End Property

    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal value As Date)
            mCreateDate = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Date.MinValue until a caller sets it, since the field has no initializer.
    ''' </summary>
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal value As Date)
            mModifyDate = value
        End Set
    End Property

    Public Property Ngay_bo_nhiem_chuc_danh() As Date
        Get
            Return mNgay_bo_nhiem_chuc_danh
        End Get
        Set(ByVal value As Date)
            mNgay_bo_nhiem_chuc_danh = value
        End Set
    End Property

    Public Property Gia_dinh_liet_si() As Boolean
        Get
            Return mGia_dinh_liet_si
        End Get
        Set(ByVal value As Boolean)
            mGia_dinh_liet_si = value
        End Set
    End Property

    Public Property Huan_huy_chuong() As String
        Get
            Return mHuan_huy_chuong
        End Get
        Set(ByVal value As String)
            mHuan_huy_chuong = value
        End Set
    End Property

    Public Property Trinh_do_ly_luan_chinh_tri() As String
        Get
            Return mTrinh_do_ly_luan_chinh_tri
        End Get
        Set(ByVal value As String)
            mTrinh_do_ly_luan_chinh_tri = value
        End Set
    End Property

    Public Property Trinh_do_quan_ly_nha_nuoc() As String
        Get
            Return mTrinh_do_quan_ly_nha_nuoc
        End Get
        Set(ByVal value As String)
            mTrinh_do_quan_ly_nha_nuoc = value
        End Set
    End Property

    Public Property Trinh_do_ngoai_ngu() As String
        Get
            Return mTrinh_do_ngoai_ngu
        End Get
        Set(ByVal value As String)
            mTrinh_do_ngoai_ngu = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by mHang_vien_chuc, which is declared much earlier among the fields.
    ''' </summary>
    Public Property Hang_vien_chuc() As String
        Get
            Return mHang_vien_chuc
        End Get
        Set(ByVal value As String)
            mHang_vien_chuc = value
        End Set
    End Property

    Public Property Trinh_do_tin_hoc() As String
        Get
            Return mTrinh_do_tin_hoc
        End Get
        Set(ByVal value As String)
            mTrinh_do_tin_hoc = value
        End Set
    End Property

    Public Property Linh_vuc_cong_tac() As String
        Get
            Return mLinh_vuc_cong_tac
        End Get
        Set(ByVal value As String)
            mLinh_vuc_cong_tac = value
        End Set
    End Property

    ''' <summary>
    ''' The last property, following the same pass-through pattern, with "" returned until set.
    ''' </summary>
    Public Property Tieng_dan_toc() As String
        Get
            Return mTieng_dan_toc
        End Get
        Set(ByVal value As String)
            mTieng_dan_toc = value
        End Set
    End Property
#End Region
End Class
