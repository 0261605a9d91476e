''' <summary>
''' Holds one record of Integer IDs, period numbers, a date, a note and two flags, plus a
''' modification date and a user name, each behind a same-named read/write property that stores and
''' returns its field unchanged. No setter validates its value or affects another field. Integers
''' start at 0, Strings at an empty string and flags at False. The main date starts at the Date
''' default, while DateModify starts at 1 January 1900, so the two have different "unset" values.
''' </summary>
Public Class SukiensTinChiDoiBuGio

#Region "Variables"

    Private mID_doi_bu_gio As Integer = 0
    Private mID_lop_tc As Integer = 0
    Private mID_phong As Integer = 0
    Private mID_cb As Integer = 0
    ''' <summary>
    ''' No initializer, so the date starts at 1/1/0001 00:00:00, which equals Date.MinValue.
    ''' </summary>
    Private mNgay_doi_bu_gio As Date
    Private mCa_hoc As Integer = 0
    ''' <summary>
    ''' No check keeps Tu_tiet at or below Den_tiet. For example, 5 and 3 are stored as given, so
    ''' callers that count periods must check the order themselves.
    ''' </summary>
    Private mTu_tiet As Integer = 0
    Private mDen_tiet As Integer = 0
    Private mGhi_chu As String = ""
    Private mID_nghi_bu As Integer = 0
    Private mID_hinh_thuc_hoc As Integer = 0
    ''' <summary>
    ''' Two independent flags defaulting to False. Setting Doi_phong does not require ID_phong to
    ''' change, or the other way round.
    ''' </summary>
    Private mDay_bu As Boolean = False
    Private mDoi_phong As Boolean = False

    ''' <summary>
    ''' Evaluated by CDate each time an instance is constructed. CDate parses with the current
    ''' culture, but "1/1/1900" reads the same in day-first and month-first order, so every instance
    ''' starts at 1 January 1900.
    ''' </summary>
    Private mDateModify As Date = CDate("1/1/1900")
    ''' <summary>
    ''' Empty by default. Nothing here fills it or DateModify automatically.
    ''' </summary>
    Private mUserName As String = ""

#End Region

#Region "Property"

    Public Property ID_doi_bu_gio() As Integer
        Get
            Return mID_doi_bu_gio
        End Get
        Set(ByVal Value As Integer)
            mID_doi_bu_gio = Value
        End Set
    End Property
    Public Property ID_lop_tc() As Integer
        Get
            Return mID_lop_tc
        End Get
        Set(ByVal Value As Integer)
            mID_lop_tc = Value
        End Set
    End Property
    Public Property ID_phong() As Integer
        Get
            Return mID_phong
        End Get
        Set(ByVal Value As Integer)
            mID_phong = Value
        End Set
    End Property
    Public Property ID_cb() As Integer
        Get
            Return mID_cb
        End Get
        Set(ByVal Value As Integer)
            mID_cb = Value
        End Set
    End Property
    Public Property Ngay_doi_bu_gio() As Date
        Get
            Return mNgay_doi_bu_gio
        End Get
        Set(ByVal Value As Date)
            mNgay_doi_bu_gio = Value
        End Set
    End Property
    Public Property Ca_hoc() As Integer
        Get
            Return mCa_hoc
        End Get
        Set(ByVal Value As Integer)
            mCa_hoc = Value
        End Set
    End Property
    Public Property Tu_tiet() As Integer
        Get
            Return mTu_tiet
        End Get
        Set(ByVal Value As Integer)
            mTu_tiet = Value
        End Set
    End Property
    Public Property Den_tiet() As Integer
        Get
            Return mDen_tiet
        End Get
        Set(ByVal Value As Integer)
            mDen_tiet = Value
        End Set
    End Property
    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
        End Set
    End Property
    Public Property ID_nghi_bu() As Integer
        Get
            Return mID_nghi_bu
        End Get
        Set(ByVal Value As Integer)
            mID_nghi_bu = Value
        End Set
    End Property
    Public Property ID_hinh_thuc_hoc() As Integer
        Get
            Return mID_hinh_thuc_hoc
        End Get
        Set(ByVal Value As Integer)
            mID_hinh_thuc_hoc = Value
        End Set
    End Property

    Public Property Day_bu() As Boolean
        Get
            Return mDay_bu
        End Get
        Set(ByVal Value As Boolean)
            mDay_bu = Value
        End Set
    End Property
    Public Property Doi_phong() As Boolean
        Get
            Return mDoi_phong
        End Get
        Set(ByVal Value As Boolean)
            mDoi_phong = Value
        End Set
    End Property

    Public Property DateModify() As Date
        Get
            Return mDateModify
        End Get
        Set(ByVal Value As Date)
            mDateModify = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property
#End Region


End Class
