''' <summary>
''' Extends HoSoChinh with a larger record: an identifier for the record, several integer links, a
''' date range, a Double factor, two flags, a decision number and date, further text fields, a note,
''' and four values for who created or last changed the record and when. Every property only reads
''' or overwrites its own backing field, so values set in any order are kept as given and nothing
''' ties one property to another. Strings start empty, numbers at zero, flags at False and dates at
''' Date.MinValue.
''' </summary>
Public Class BoNhiemChucVu
    Inherits HoSoChinh
#Region " Member Variables "
    Private mID_bo_nhiem_chuc_vu As Integer = 0
    Private mID_can_bo As Integer = 0
    Private mTu_ngay_bo_nhiem As Date
    Private mDen_ngay_bo_nhiem As Date
    Private mID_chuc_vu As Integer = 0
    ''' <summary>
    ''' Double keeps fractional factors such as 0.45, but with binary rounding: 0.1 + 0.2 compares
    ''' unequal to 0.3, so compare with a tolerance if values are summed.
    ''' </summary>
    Private mHe_so_phu_cap_chuc_vu As Double = 0
    Private mID_hinh_thuc_bo_nhiem As Integer = 0
    ''' <summary>
    ''' Independent of Trang_thai_hieu_luc: setting either flag has no effect on the other, and both
    ''' start False.
    ''' </summary>
    Private mKiem_nhiem As Boolean = False
    Private mSo_quyet_dinh_bo_nhiem As String = ""
    Private mNgay_quyet_dinh_bo_nhiem As Date
    Private mNguoi_quyet_dinh_bo_nhiem As String = ""
    Private mCo_quan_quyet_dinh_bo_nhiem As String = ""
    Private mGhi_chu_chuc_vu As String = ""
    Private mTrang_thai_hieu_luc As Boolean = False

    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date
    Private mModifyDate As Date

    ''' <summary>
    ''' Declared apart from the others but behaves the same: it starts at 0, which cannot be told
    ''' apart from an explicit 0 because nothing records whether it was set.
    ''' </summary>
    Private mID_phong_ban_chuc_vu As Integer = 0
#End Region

#Region " Properties "

    Public Property ID_phong_ban_chuc_vu() As Integer
        Get
            Return mID_phong_ban_chuc_vu
        End Get
        Set(ByVal Value As Integer)
            mID_phong_ban_chuc_vu = Value
        End Set
    End Property

    Public Property ID_bo_nhiem_chuc_vu() As Integer
        Get
            Return mID_bo_nhiem_chuc_vu
        End Get
        Set(ByVal Value As Integer)
            mID_bo_nhiem_chuc_vu = Value
        End Set
    End Property

    Public Property Tu_ngay_bo_nhiem() As Date
        Get
            Return mTu_ngay_bo_nhiem
        End Get
        Set(ByVal Value As Date)
            mTu_ngay_bo_nhiem = Value
        End Set
    End Property

    ''' <summary>
    ''' No check against Tu_ngay_bo_nhiem; an unassigned end date reads as Date.MinValue, earlier
    ''' than any real start date.
    ''' </summary>
    Public Property Den_ngay_bo_nhiem() As Date
        Get
            Return mDen_ngay_bo_nhiem
        End Get
        Set(ByVal Value As Date)
            mDen_ngay_bo_nhiem = Value
        End Set
    End Property

    Public Property ID_chuc_vu() As Integer
        Get
            Return mID_chuc_vu
        End Get
        Set(ByVal Value As Integer)
            mID_chuc_vu = Value
        End Set
    End Property
    Public Property He_so_phu_cap_chuc_vu() As Double
        Get
            Return mHe_so_phu_cap_chuc_vu
        End Get
        Set(ByVal Value As Double)
            mHe_so_phu_cap_chuc_vu = Value
        End Set
    End Property
    Public Property ID_hinh_thuc_bo_nhiem() As Integer
        Get
            Return mID_hinh_thuc_bo_nhiem
        End Get
        Set(ByVal Value As Integer)
            mID_hinh_thuc_bo_nhiem = Value
        End Set
    End Property
    Public Property Kiem_nhiem() As Boolean
        Get
            Return mKiem_nhiem
        End Get
        Set(ByVal Value As Boolean)
            mKiem_nhiem = Value
        End Set
    End Property
    ''' <summary>
    ''' Held as text, so leading zeros and separators are kept exactly; the string is never parsed
    ''' as a number.
    ''' </summary>
    Public Property So_quyet_dinh_bo_nhiem() As String
        Get
            Return mSo_quyet_dinh_bo_nhiem
        End Get
        Set(ByVal Value As String)
            mSo_quyet_dinh_bo_nhiem = Value
        End Set
    End Property

    Public Property Ngay_quyet_dinh_bo_nhiem() As Date
        Get
            Return mNgay_quyet_dinh_bo_nhiem
        End Get
        Set(ByVal Value As Date)
            mNgay_quyet_dinh_bo_nhiem = Value
        End Set
    End Property
    Public Property Nguoi_quyet_dinh_bo_nhiem() As String
        Get
            Return mNguoi_quyet_dinh_bo_nhiem
        End Get
        Set(ByVal Value As String)
            mNguoi_quyet_dinh_bo_nhiem = Value
        End Set
    End Property
    Public Property Co_quan_quyet_dinh_bo_nhiem() As String
        Get
            Return mCo_quan_quyet_dinh_bo_nhiem
        End Get
        Set(ByVal Value As String)
            mCo_quan_quyet_dinh_bo_nhiem = Value
        End Set
    End Property
    Public Property Ghi_chu_chuc_vu() As String
        Get
            Return mGhi_chu_chuc_vu
        End Get
        Set(ByVal Value As String)
            mGhi_chu_chuc_vu = Value
        End Set
    End Property
    Public Property Trang_thai_hieu_luc() As Boolean
        Get
            Return mTrang_thai_hieu_luc
        End Get
        Set(ByVal Value As Boolean)
            mTrang_thai_hieu_luc = Value
        End Set
    End Property
    ''' <summary>
    ''' The creation and modification values are plain properties too: nothing in this class fills
    ''' them in, so the dates stay at Date.MinValue and the user names empty until a caller assigns
    ''' them.
    ''' </summary>
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal Value As String)
            mCreateUserName = Value
        End Set
    End Property
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(ByVal Value As String)
            mModifyUserName = Value
        End Set
    End Property
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(ByVal Value As Date)
            mCreateDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of CreateDate; nothing here keeps ModifyDate on or after it.
    ''' </summary>
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(ByVal Value As Date)
            mModifyDate = Value
        End Set
    End Property
#End Region

End Class
