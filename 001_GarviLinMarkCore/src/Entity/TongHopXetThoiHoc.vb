' Holds two flat records, each built from private fields with pass-through properties and no
' validation or computed values. The first class carries IDs, Hoc_ky, Nam_hoc, a reason text, a
' data text and the creating user name. The second repeats all of those and adds three Double
' values, two Integer counts and a Boolean flag. The two classes share no base type, so code
' handling both must map their common properties separately.
Namespace Entity
    ''' <summary>
    ''' Has no constructor, so a new instance holds the zero and empty-string defaults below until
    ''' each field is assigned.
    ''' </summary>
    Public Class TongHopXetThoiHoc

#Region "Khai bao gia tri mac dinh"
        ''' <summary>
        ''' IDs and Hoc_ky start at 0, so an unfilled record cannot be told apart from one
        ''' explicitly set to 0.
        ''' </summary>
        Private mID_sv As Integer = 0
        Private mHoc_ky As Integer = 0
        Private mNam_hoc As String = ""
        Private mLy_do As String = ""
        Private mID_lop As Integer = 0
        ''' <summary>
        ''' Du_lieu_xet is free text stored verbatim; its format is not checked here.
        ''' </summary>
        Private mDu_lieu_xet As String = ""
        Private mCreateDate As Date
        Private mCreateUserName As String = ""
#End Region
#Region "Cai dat cac tham so"
        Public Property ID_sv() As Integer
            Get
                Return mID_sv
            End Get
            Set(ByVal value As Integer)
                mID_sv = value
            End Set
        End Property
        Public Property Hoc_ky() As Integer
            Get
                Return mHoc_ky
            End Get
            Set(ByVal value As Integer)
                mHoc_ky = value
            End Set
        End Property
        Public Property Nam_hoc() As String
            Get
                Return mNam_hoc
            End Get
            Set(ByVal value As String)
                mNam_hoc = value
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
        Public Property Du_lieu_xet() As String
            Get
                Return mDu_lieu_xet
            End Get
            Set(ByVal value As String)
                mDu_lieu_xet = value
            End Set
        End Property
        ''' <summary>
        ''' CreateUserName starts as an empty string, so a record never given a user name reads as
        ''' "" rather than Nothing.
        ''' </summary>
        Public Property CreateUserName As String
            Get
                Return mCreateUserName
            End Get
            Set(value As String)
                mCreateUserName = value
            End Set
        End Property
#End Region
    End Class
    ''' <summary>
    ''' Does not inherit from TongHopXetThoiHoc even though it repeats every public property of it,
    ''' so a change to a shared property must be made in both classes.
    ''' </summary>
    Public Class TongHopXetThoiHocCanhBao
#Region "Khai bao gia tri mac dinh"
        Private mID_sv As Integer = 0
        Private mHoc_ky As Integer = 0
        Private mNam_hoc As String = ""
        ''' <summary>
        ''' The Double fields start at 0 and accept any value, including negative numbers or NaN; no
        ''' rounding is applied on set or get.
        ''' </summary>
        Private mTBCTL As Double = 0
        Private mNam_dao_tao As Integer = 0
        Private mLy_do As String = ""
        ''' <summary>
        ''' Canh_bao_dang_ky_hoc defaults to False and changes only when a caller sets it; nothing
        ''' in this class derives it from the Double values.
        ''' </summary>
        Private mCanh_bao_dang_ky_hoc As Boolean = False
        Private mID_lop As Integer = 0
        Private mTBCTK As Double = 0
        Private mTBC_ky_xet As Double = 0
        ''' <summary>
        ''' Tong_so_tin_chi_no is an Integer, so fractional totals cannot be stored; any integer,
        ''' including a negative one, is accepted.
        ''' </summary>
        Private mTong_so_tin_chi_no As Integer = 0
        Private mDu_lieu_xet As String = ""
        Private mCreateDate As Date
        Private mCreateUserName As String = ""
#End Region
#Region "Cai dat cac tham so"
        Public Property ID_sv() As Integer
            Get
                Return mID_sv
            End Get
            Set(ByVal value As Integer)
                mID_sv = value
            End Set
        End Property
        Public Property Hoc_ky() As Integer
            Get
                Return mHoc_ky
            End Get
            Set(ByVal value As Integer)
                mHoc_ky = value
            End Set
        End Property
        Public Property Nam_hoc() As String
            Get
                Return mNam_hoc
            End Get
            Set(ByVal value As String)
                mNam_hoc = value
            End Set
        End Property
        Public Property TBCTL() As Double
            Get
                Return mTBCTL
            End Get
            Set(ByVal value As Double)
                mTBCTL = value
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
        Public Property Ly_do() As String
            Get
                Return mLy_do
            End Get
            Set(ByVal value As String)
                mLy_do = value
            End Set
        End Property
        Public Property Canh_bao_dang_ky_hoc() As Boolean
            Get
                Return mCanh_bao_dang_ky_hoc
            End Get
            Set(ByVal value As Boolean)
                mCanh_bao_dang_ky_hoc = value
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
        Public Property TBCTK() As Double
            Get
                Return mTBCTK
            End Get
            Set(ByVal value As Double)
                mTBCTK = value
            End Set
        End Property
        Public Property TBC_ky_xet() As Double
            Get
                Return mTBC_ky_xet
            End Get
            Set(ByVal value As Double)
                mTBC_ky_xet = value
            End Set
        End Property
        Public Property Tong_so_tin_chi_no() As Integer
            Get
                Return mTong_so_tin_chi_no
            End Get
            Set(ByVal value As Integer)
                mTong_so_tin_chi_no = value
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
        ''' <summary>
        ''' As in the first class, setting Nothing here replaces the empty-string default, and the
        ''' getter then returns Nothing.
        ''' </summary>
        Public Property CreateUserName As String
            Get
                Return mCreateUserName
            End Get
            Set(value As String)
                mCreateUserName = value
            End Set
        End Property
#End Region
    End Class
End Namespace
