' Holds one class record as a plain data carrier: each property reads and writes its own private
' backing field with no validation, conversion or side effect, so the object only keeps whatever a
' caller last assigned. Numeric IDs start at 0, text fields at an empty string, Ra_truong at
' False, and the two list strings at "0". No property depends on another, so properties can be set
' in any order.
Namespace Entity
    ''' <summary>
    ''' Has no constructor of its own, so a new instance carries only the field defaults below until
    ''' a caller fills it in.
    ''' </summary>
    Public Class Lop

#Region "Khai bao gia tri mac dinh"
        ''' <summary>
        ''' ID fields start at 0 rather than being left unset, so a freshly created object cannot be
        ''' told apart from one whose ID was explicitly set to 0.
        ''' </summary>
        Private mID_lop As Integer = 0
        ''' <summary>
        ''' String fields start at an empty string, so reading them on a new object gives "" instead
        ''' of Nothing; a setter still accepts Nothing, and the getter then returns it.
        ''' </summary>
        Private mTen_lop As String = ""
        Private mID_he As Integer = 0
        Private mID_khoa As Integer = 0
        Private mID_chuyen_nganh As Integer = 0
        Private mKhoa_hoc As Integer = 0
        Private mTen_he As String = ""
        Private mTen_khoa As String = ""
        Private mChuyen_nganh As String = ""
        Private mTen_nganh As String = ""
        Private mNien_khoa As String = ""
        Private mID_dt As Integer = 0
        Private mSo_sv As Integer = 0
        ''' <summary>
        ''' Ra_truong stays False until a caller assigns it.
        ''' </summary>
        Private mRa_truong As Boolean = False
        Private mID_nganh As Integer = 0
        ''' <summary>
        ''' The two list fields start at "0" rather than an empty string, so a new object already
        ''' holds a one-item list; splitting "0" on ';' yields the single element "0".
        ''' </summary>
        Private mdsID_lop As String = "0"
        Private mdsID_dt As String = "0"
#End Region

#Region "Cac thuoc tinh phan chia lop"
        ''' <summary>
        ''' Mã lop
        ''' </summary>
        Public Property ID_lop() As Integer
            Get
                ' Every getter in this class returns the backing field directly, with no lookup or
                ' computation.
                Return Me.mID_lop
            End Get
            Set(ByVal value As Integer)
                ' Setters store the value as given; any integer, including a negative ID, is
                ' accepted unchanged.
                Me.mID_lop = value
            End Set
        End Property

        ''' <summary>
        ''' Tên lop
        ''' </summary>
        Public Property Ten_lop() As String
            Get
                Return Me.mTen_lop
            End Get
            Set(ByVal value As String)
                ' Nothing and very long text are both stored as is; no trimming or length check is
                ' made.
                Me.mTen_lop = value
            End Set
        End Property
        ''' <summary>
        ''' Mã hệ đào tạo
        ''' </summary>
        Public Property ID_he() As Integer
            Get
                Return Me.mID_he
            End Get
            Set(ByVal value As Integer)
                Me.mID_he = value
            End Set
        End Property

        ''' <summary>
        ''' Mã khoa
        ''' </summary>
        Public Property ID_khoa() As Integer
            Get
                Return Me.mID_khoa
            End Get
            Set(ByVal value As Integer)
                Me.mID_khoa = value
            End Set
        End Property

        ''' <summary>
        ''' Mã chuyên ngành
        ''' </summary>
        Public Property ID_chuyen_nganh() As Integer
            Get
                Return Me.mID_chuyen_nganh
            End Get
            Set(ByVal value As Integer)
                Me.mID_chuyen_nganh = value
            End Set
        End Property

        ''' <summary>
        ''' Khoa hoc
        ''' </summary>
        Public Property Khoa_hoc() As Integer
            Get
                Return Me.mKhoa_hoc
            End Get
            Set(ByVal value As Integer)
                Me.mKhoa_hoc = value
            End Set
        End Property

        ''' <summary>
        ''' Tên hệ đào tạo
        ''' </summary>
        Public Property Ten_he() As String
            Get
                Return Me.mTen_he
            End Get
            Set(ByVal value As String)
                Me.mTen_he = value
            End Set
        End Property

#End Region

#Region "Cai dat cac tham so"
        ''' <summary>
        ''' Tên khoa
        ''' </summary>
        Public Property Ten_khoa() As String
            Get
                Return Me.mTen_khoa
            End Get
            Set(ByVal value As String)
                Me.mTen_khoa = value
            End Set
        End Property

        ''' <summary>
        ''' chuyên ngành
        ''' </summary>
        Public Property Chuyen_nganh() As String
            Get
                Return Me.mChuyen_nganh
            End Get
            Set(ByVal value As String)
                Me.mChuyen_nganh = value
            End Set
        End Property

        ''' <summary>
        ''' Tên ngành
        ''' </summary>
        Public Property Ten_nganh() As String
            Get
                Return Me.mTen_nganh
            End Get
            Set(ByVal value As String)
                Me.mTen_nganh = value
            End Set
        End Property

        ''' <summary>
        ''' Nien khoa
        ''' </summary>
        Public Property Nien_khoa() As String
            Get
                Return Me.mNien_khoa
            End Get
            Set(ByVal value As String)
                Me.mNien_khoa = value
            End Set
        End Property

        ''' <summary>
        ''' ID_dt
        ''' </summary>
        Public Property ID_dt() As Integer
            Get
                Return Me.mID_dt
            End Get
            Set(ByVal value As Integer)
                Me.mID_dt = value
            End Set
        End Property

        ''' <summary>
        ''' So_sv
        ''' </summary>
        Public Property So_sv() As Integer
            Get
                Return Me.mSo_sv
            End Get
            Set(ByVal value As Integer)
                ' Any integer is kept, including a negative count; nothing here ties So_sv to the
                ' number of IDs in dsID_lop.
                Me.mSo_sv = value
            End Set
        End Property

        ''' <summary>
        ''' Ra truong
        ''' </summary>
        Public Property Ra_truong() As Boolean
            Get
                Return Me.mRa_truong
            End Get
            Set(ByVal value As Boolean)
                Me.mRa_truong = value
            End Set
        End Property

        ''' <summary>
        ''' ID_nganh
        ''' </summary>
        Public Property ID_nganh() As Integer
            Get
                Return Me.mID_nganh
            End Get
            Set(ByVal value As Integer)
                Me.mID_nganh = value
            End Set
        End Property

        ''' <summary>
        ''' Danh sách Ma lop (ID_lop của bảng Lop)
        ''' </summary>
        ''' <value>Chuỗi khoá học, được phân cách bằng dấu ;</value>
        Public Property dsID_lop() As String
            Get
                ' Returns the raw delimited text; splitting it into individual IDs is left to the
                ' caller.
                Return Me.mdsID_lop
            End Get
            Set(ByVal value As String)
                ' The string is stored without checking its delimiter or contents, so a list such
                ' as "1;;x" is kept verbatim.
                Me.mdsID_lop = value
            End Set
        End Property

        ''' <summary>
        ''' Danh sách ID nhóm lớp môn
        ''' </summary>
        ''' <value>Chuỗi ID nhóm lớp môn, được phân cách bằng dấu ;</value>
        Public Property dsID_dt() As String
            Get
                Return Me.mdsID_dt
            End Get
            Set(ByVal value As String)
                ' Assigning an empty string or Nothing replaces the "0" default, and the class
                ' does not restore it.
                Me.mdsID_dt = value
            End Set
        End Property

#End Region
    End Class
End Namespace
