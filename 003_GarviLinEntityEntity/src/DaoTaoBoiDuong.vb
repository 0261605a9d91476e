''' <summary>
''' Holds one record as a subclass of HoSoChinh, so each instance also carries every HoSoChinh field
''' and property, including ID_can_bo, which it inherits rather than redeclares. Its own properties
''' are plain pass-throughs to private fields with no validation. CreateUserName, ModifyUserName,
''' CreateDate and ModifyDate are redeclared here and so shadow the base properties of the same
''' names. Code holding the object through a HoSoChinh variable reads and writes the base copies,
''' while code holding it as DaoTaoBoiDuong uses these, so the two sets can hold different values.
''' </summary>
Public Class DaoTaoBoiDuong
    Inherits HoSoChinh
    Private mID_boi_duong As Integer = 0
    Private mID_can_bo As Integer = 0
    ''' <summary>
    ''' The period bounds are free text, not Date, so no format is enforced. Nothing checks that
    ''' this start value comes before Den_thang_nam_boi_duong, and an empty string is the only sign
    ''' that a bound was never set.
    ''' </summary>
    Private mTu_thang_nam_boi_duong As String = ""
    Private mDen_thang_nam_boi_duong As String = ""
    Private mTen_don_vi_boi_duong As String = ""
    Private mID_loai_boi_duong As Integer = 0
    Private mID_loai_van_bang_boi_duong As Integer = 0
    Private mNguon_kinh_phi_boi_duong As String = ""
    Private mGhi_chu_boi_duong As String = ""
    Private mCreateUserName As String = ""
    Private mModifyUserName As String = ""
    ''' <summary>
    ''' Even without an initializer, these Date fields start as Date.MinValue, the same value the =
    ''' Nothing initializers produce in HoSoChinh.
    ''' </summary>
    Private mCreateDate As Date
    Private mModifyDate As Date
    Private mXep_loai_boi_duong As String = ""
    Private mTen_loai_van_bang As String = ""

    Public Property ID_boi_duong() As Integer
        Get
            Return mID_boi_duong
        End Get
        Set(value As Integer)
            mID_boi_duong = value
        End Set
    End Property
    Public Property Tu_thang_nam_boi_duong() As String
        Get
            Return mTu_thang_nam_boi_duong
        End Get
        Set(value As String)
            mTu_thang_nam_boi_duong = value
        End Set
    End Property
    Public Property Den_thang_nam_boi_duong() As String
        Get
            Return mDen_thang_nam_boi_duong
        End Get
        Set(value As String)
            mDen_thang_nam_boi_duong = value
        End Set
    End Property
    Public Property Ten_don_vi_boi_duong() As String
        Get
            Return mTen_don_vi_boi_duong
        End Get
        Set(value As String)
            mTen_don_vi_boi_duong = value
        End Set
    End Property
    Public Property ID_loai_boi_duong() As Integer
        Get
            Return mID_loai_boi_duong
        End Get
        Set(value As Integer)
            mID_loai_boi_duong = value
        End Set
    End Property
    Public Property ID_loai_van_bang_boi_duong() As Integer
        Get
            Return mID_loai_van_bang_boi_duong
        End Get
        Set(value As Integer)
            mID_loai_van_bang_boi_duong = value
        End Set
    End Property
    Public Property Nguon_kinh_phi_boi_duong() As String
        Get
            Return mNguon_kinh_phi_boi_duong
        End Get
        Set(value As String)
            mNguon_kinh_phi_boi_duong = value
        End Set
    End Property
    Public Property Ghi_chu_boi_duong() As String
        Get
            Return mGhi_chu_boi_duong
        End Get
        Set(value As String)
            mGhi_chu_boi_duong = value
        End Set
    End Property
    ''' <summary>
    ''' Shadows HoSoChinh.CreateUserName by name. A value set through a DaoTaoBoiDuong reference is
    ''' not seen through a HoSoChinh reference, which returns the base field, empty unless set
    ''' separately.
    ''' </summary>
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
    Public Property CreateDate() As Date
        Get
            Return mCreateDate
        End Get
        Set(value As Date)
            mCreateDate = value
        End Set
    End Property
    ''' <summary>
    ''' As with CreateDate, nothing here stamps the current time, so this stays at Date.MinValue
    ''' until a caller assigns it.
    ''' </summary>
    Public Property ModifyDate() As Date
        Get
            Return mModifyDate
        End Get
        Set(value As Date)
            mModifyDate = value
        End Set
    End Property
    Public Property Xep_loai_boi_duong() As String
        Get
            Return mXep_loai_boi_duong
        End Get
        Set(value As String)
            mXep_loai_boi_duong = value
        End Set
    End Property
    ''' <summary>
    ''' Stored independently of ID_loai_van_bang_boi_duong; changing that ID does not refresh this
    ''' text, so a caller that changes one must set the other.
    ''' </summary>
    Public Property Ten_loai_van_bang() As String
        Get
            Return mTen_loai_van_bang
        End Get
        Set(value As String)
            mTen_loai_van_bang = value
        End Set
    End Property
End Class
