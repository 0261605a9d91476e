' Carries one record of eleven values (four strings, four integers and three doubles) through
' plain get and set pairs over private fields. No property checks, converts or links its value to
' another, so callers own ranges and consistency and may set the fields in any order.
Namespace Entity
Public Class XetLenLopDanhSach
#Region "property"
    ''' <summary>
    ''' Every string starts as an empty string and every number as 0, so an object read before it is
    ''' filled yields those values rather than Nothing; a setter can still store Nothing in a string
    ''' field.
    ''' </summary>
    Private mNam_hoc As String = ""
    Private mID_sv As Integer = 0
    ''' <summary>
    ''' The Double fields have no rounding or bounds, so any value set is returned unchanged.
    ''' </summary>
    Private mTBCHT_nam As Double = 0
    Private mTong_so_hoc_trinh_no As Double = 0
    ''' <summary>
    ''' Trang_thai is a bare Integer with no enumeration or range check, so which codes are
    ''' meaningful is decided by the callers.
    ''' </summary>
    Private mTrang_thai As Integer = 0
    Private mLy_do As String = ""
    Private mID_lop As Integer = 0
    Private mTBCHT_toan_khoa As Double = 0
    Private mNam_dao_tao As Integer = 0
    Private mDu_lieu_xet As String = ""
    Private mCreateUserName As String = ""
#End Region

#Region "public method"
    Public Property Nam_hoc() As String
        Get
            Return mNam_hoc
        End Get
        Set(ByVal value As String)
            mNam_hoc = value
        End Set
    End Property
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal value As Integer)
            mID_sv = value
        End Set
    End Property
    Public Property TBCHT_nam() As Double
        Get
            Return mTBCHT_nam
        End Get
        Set(ByVal value As Double)
            mTBCHT_nam = value
        End Set
    End Property
    Public Property Tong_so_hoc_trinh_no() As Double
        Get
            Return mTong_so_hoc_trinh_no
        End Get
        Set(ByVal value As Double)
            mTong_so_hoc_trinh_no = value
        End Set
    End Property
    Public Property Trang_thai() As Integer
        Get
            Return mTrang_thai
        End Get
        Set(ByVal value As Integer)
            mTrang_thai = value
        End Set
    End Property
    Public Property Ly_do() As String
        Get
            Return mLy_do
        End Get
        Set(ByVal value As String)
            mLy_do = value
        End Set
    End Property
    Public Property ID_lop() As Integer
        Get
            Return mID_lop
        End Get
        Set(ByVal value As Integer)
            mID_lop = value
        End Set
    End Property
    Public Property TBCHT_toan_khoa() As Double
        Get
            Return mTBCHT_toan_khoa
        End Get
        Set(ByVal value As Double)
            mTBCHT_toan_khoa = value
        End Set
    End Property
    Public Property Nam_dao_tao() As Integer
        Get
            Return mNam_dao_tao
        End Get
        Set(ByVal value As Integer)
            mNam_dao_tao = value
        End Set
    End Property
    Public Property Du_lieu_xet() As String
        Get
            Return mDu_lieu_xet
        End Get
        Set(ByVal value As String)
            mDu_lieu_xet = value
        End Set
    End Property
    Public Property CreateUserName() As String
        Get
            Return mCreateUserName
        End Get
        Set(ByVal value As String)
            mCreateUserName = value
        End Set
    End Property
#End Region

End Class
End Namespace
