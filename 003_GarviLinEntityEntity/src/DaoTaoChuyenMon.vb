''' <summary>
''' Holds one record as a subclass of HoSoChinh, adding its own fields while inheriting the base
''' ones, ID_can_bo among them. Every property here is a direct get/set over its private field, with
''' no checks and no updates to other fields. CreateUserName, ModifyUserName, CreateDate and
''' ModifyDate share names with HoSoChinh members and hide them. Which copy a caller reads therefore
''' depends on the declared type of the reference, not on the object itself.
''' </summary>
Public Class DaoTaoChuyenMon
    Inherits HoSoChinh
    Private mID_dao_tao_chuyen_mon As Integer = 0
    Private mID_can_bo As Integer = 0
    ''' <summary>
    ''' The start and end bounds are strings rather than dates, and no parsing happens here. An
    ''' empty string is the only sign that a bound was never set, and nothing checks that the start
    ''' precedes the end.
    ''' </summary>
    Private mTu_thang_nam_dao_tao As String = ""
    Private mDen_thang_nam_dao_tao As String = ""
    Private mTen_truong_dao_tao As String = ""
    ''' <summary>
    ''' Integer IDs start at 0, so an ID that was never set cannot be distinguished from an explicit
    ''' 0.
    ''' </summary>
    Private mID_quoc_gia_dao_tao As Integer = 0
    Private mChuyen_nganh_dao_tao As String = ""
    Private mHinh_thuc_dao_tao As String = ""
    Private mID_trinh_do_dao_tao As Integer = 0
    Private mGhi_chu_dao_tao As String = ""
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    Private mCreateDate As Date
    Private mModifyDate As Date
    Private mXep_loai_dao_tao As String = ""

    Public Property ID_dao_tao_chuyen_mon() As Integer
        Get
            Return mID_dao_tao_chuyen_mon
        End Get
        Set(ByVal value As Integer)
            mID_dao_tao_chuyen_mon = value
        End Set
    End Property
    Public Property Tu_thang_nam_dao_tao() As String
        Get
            Return mTu_thang_nam_dao_tao
        End Get
        Set(value As String)
            mTu_thang_nam_dao_tao = value
        End Set
    End Property
    Public Property Den_thang_nam_dao_tao() As String
        Get
            Return mDen_thang_nam_dao_tao
        End Get
        Set(value As String)
            mDen_thang_nam_dao_tao = value
        End Set
    End Property
    Public Property Ten_truong_dao_tao() As String
        Get
            Return mTen_truong_dao_tao
        End Get
        Set(value As String)
            mTen_truong_dao_tao = value
        End Set
    End Property
    Public Property ID_quoc_gia_dao_tao() As Integer
        Get
            Return mID_quoc_gia_dao_tao
        End Get
        Set(value As Integer)
            mID_quoc_gia_dao_tao = value
        End Set
    End Property
    Public Property Chuyen_nganh_dao_tao() As String
        Get
            Return mChuyen_nganh_dao_tao
        End Get
        Set(value As String)
            mChuyen_nganh_dao_tao = value
        End Set
    End Property
    Public Property Hinh_thuc_dao_tao() As String
        Get
            Return mHinh_thuc_dao_tao
        End Get
        Set(value As String)
            mHinh_thuc_dao_tao = value
        End Set
    End Property
    Public Property ID_trinh_do_dao_tao() As Integer
        Get
            Return mID_trinh_do_dao_tao
        End Get
        Set(value As Integer)
            mID_trinh_do_dao_tao = value
        End Set
    End Property
    Public Property Ghi_chu_dao_tao() As String
        Get
            Return mGhi_chu_dao_tao
        End Get
        Set(value As String)
            mGhi_chu_dao_tao = value
        End Set
    End Property
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(value As String)
            mCreateUserName = value
        End Set
    End Property
    Public Property ModifyUserName() As String
        Get
            Return mModifyUserName
        End Get
        Set(value As String)
            mModifyUserName = value
        End Set
    End Property
    ''' <summary>
    ''' Hides HoSoChinh.CreateDate. An object created as DaoTaoChuyenMon but read through a
    ''' HoSoChinh variable returns the base field, which is Date.MinValue unless it was assigned
    ''' through that type.
    ''' </summary>
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(value As Date)
            mCreateDate = value
        End Set
    End Property
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(value As Date)
            mModifyDate = value
        End Set
    End Property
    ''' <summary>
    ''' Free text; the setter enforces no fixed set of values.
    ''' </summary>
    Public Property Xep_loai_dao_tao() As String
        Get
            Return mXep_loai_dao_tao
        End Get
        Set(value As String)
            mXep_loai_dao_tao = value
        End Set
    End Property
End Class
