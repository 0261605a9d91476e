' Stores a flat record of read-write properties, each returning and assigning its own private
' field with no validation or side effects. The two averages and their two classification ids are
' independent fields, so nothing converts one scale to the other or keeps them in step. Locked
' does not stop later writes either. This class has no base type, so its ID_sv is an ordinary
' property rather than an override as in DanhSachTotNghiep.
Namespace Entity
    ''' <summary>
    ''' A new instance has strings "", numbers 0 and Locked False until a caller assigns values.
    ''' </summary>
    Public Class DanhSachXetDoAnKhoaLuan

        Private mID_sv As Integer = 0
        ''' <summary>
        ''' Starts at 0 and accepts any Integer. Nothing here ties it to Nam_hoc or ID_sv.
        ''' </summary>
        Private mLan_xet As Integer = 0
        Private mNam_hoc As String = ""
        ''' <summary>
        ''' mTBCHT10 and mTBCHT4 are two independent averages. For example, assigning TBCHT10 = 7.0
        ''' leaves TBCHT4 at 0 unless it is set as well.
        ''' </summary>
        Private mTBCHT10 As Double = 0
        ''' <summary>
        ''' Each classification id sits beside its own average, but neither is computed from it.
        ''' </summary>
        Private mID_xep_loai10 As Integer = 0
        Private mTBCHT4 As Double = 0
        Private mID_xep_loai4 As Integer = 0
        Private mLy_do As String = ""
        Private mGhi_chu As String = ""
        ''' <summary>
        ''' Stored flag only. Every setter keeps working when it is True.
        ''' </summary>
        Private mLocked As Boolean = False
        ''' <summary>
        ''' Both strings are stored unparsed. Their content is defined by whoever writes them.
        ''' </summary>
        Private mDieu_kien_xet As String = ""
        Private mDu_lieu_xet As String = ""
        Private mCreateDate As DateTime
        Private mCreateUserName As String = ""
        ''' <summary>
        ''' The count is an Integer while mSo_hoc_trinh_no is a Double, so fractional amounts are
        ''' kept for the latter but not the former.
        ''' </summary>
        Private mSo_mon_no As Integer = 0
        Private mSo_hoc_trinh_no As Double = 0

        Property ID_sv() As Integer
            Get
                Return mID_sv
            End Get
            Set(ByVal Value As Integer)
                mID_sv = Value
            End Set
        End Property


        Property Lan_xet() As Integer
            Get
                Return mLan_xet
            End Get
            Set(ByVal Value As Integer)
                mLan_xet = Value
            End Set
        End Property


        Property Nam_hoc() As String
            Get
                Return mNam_hoc
            End Get
            Set(ByVal Value As String)
                mNam_hoc = Value
            End Set
        End Property


        Property TBCHT10() As Double
            Get
                Return mTBCHT10
            End Get
            Set(ByVal Value As Double)
                mTBCHT10 = Value
            End Set
        End Property


        Property ID_xep_loai10() As Integer
            Get
                Return mID_xep_loai10
            End Get
            Set(ByVal Value As Integer)
                mID_xep_loai10 = Value
            End Set
        End Property


        Property TBCHT4() As Double
            Get
                Return mTBCHT4
            End Get
            Set(ByVal Value As Double)
                mTBCHT4 = Value
            End Set
        End Property


        Property ID_xep_loai4() As Integer
            Get
                Return mID_xep_loai4
            End Get
            Set(ByVal Value As Integer)
                mID_xep_loai4 = Value
            End Set
        End Property

        Property Ghi_chu() As String
            Get
                Return mGhi_chu
            End Get
            Set(ByVal Value As String)
                mGhi_chu = Value
            End Set
        End Property

        Property Ly_do() As String
            Get
                Return mLy_do
            End Get
            Set(ByVal Value As String)
                mLy_do = Value
            End Set
        End Property
        Property Locked() As Boolean
            Get
                Return mLocked
            End Get
            Set(ByVal Value As Boolean)
                mLocked = Value
            End Set
        End Property

        Property Dieu_kien_xet() As String
            Get
                Return mDieu_kien_xet
            End Get
            Set(ByVal Value As String)
                mDieu_kien_xet = Value
            End Set
        End Property

        Property Du_lieu_xet() As String
            Get
                Return mDu_lieu_xet
            End Get
            Set(ByVal Value As String)
                mDu_lieu_xet = Value
            End Set
        End Property

        ''' <summary>
        ''' Not filled automatically. It stays "" unless assigned.
        ''' </summary>
        Property CreateUserName() As String
            Get
                Return mCreateUserName
            End Get
            Set(ByVal Value As String)
                mCreateUserName = Value
            End Set
        End Property

        Property So_mon_no() As Integer
            Get
                Return mSo_mon_no
            End Get
            Set(ByVal Value As Integer)
                mSo_mon_no = Value
            End Set
        End Property

        Property So_hoc_trinh_no() As Double
            Get
                Return mSo_hoc_trinh_no
            End Get
            Set(ByVal Value As Double)
                mSo_hoc_trinh_no = Value
            End Set
        End Property
    End Class
End Namespace
