''' <summary>
''' Holds one record of Integer IDs and slot numbers, a date, a note, a modification date and a user
''' name, each behind a same-named read/write property that stores and returns its field unchanged.
''' There is no validation, no derived value and no link between fields. Integers start at 0 and
''' Strings at an empty string. Both dates start at the Date default, 1/1/0001, unlike
''' SukiensTinChiDoiBuGio, whose DateModify starts at 1900. Code that tests for an unset DateModify
''' must therefore use a different value for each class.
''' </summary>
Public Class SukiensTinChiNote

#Region "Variables"

    Private mID_sk_note As Integer = 0
    Private mID_lop_tc As Integer = 0
    ''' <summary>
    ''' No initializer, so it starts at Date.MinValue.
    ''' </summary>
    Private mNgay_thang As Date
    Private mCa_hoc As Integer = 0
    ''' <summary>
    ''' Thu, Tiet and So_tiet are plain Integers. Zero or negative values are stored without
    ''' complaint.
    ''' </summary>
    Private mThu As Integer = 0
    Private mTiet As Integer = 0
    Private mSo_tiet As Integer = 0
    Private mID_cb As Integer = 0
    ''' <summary>
    ''' Loai_sk is an Integer defaulting to 0. This class gives its values no meaning.
    ''' </summary>
    Private mLoai_sk As Integer = 0
    ''' <summary>
    ''' Kept separate from mID_cb. Setting one leaves the other unchanged, and the two may be equal.
    ''' </summary>
    Private mID_cb_thay As Integer = 0
    Private mGhi_chu As String = ""
    ''' <summary>
    ''' Unlike the matching field in SukiensTinChiDoiBuGio, this one has no initializer, so it
    ''' starts at 1/1/0001.
    ''' </summary>
    Private mDateModify As Date
    Private mUserName As String = ""

#End Region

#Region "Property"

    Public Property ID_sk_note() As Integer
        Get
            Return mID_sk_note
        End Get
        Set(ByVal Value As Integer)
            mID_sk_note = Value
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
    Public Property Ngay_thang() As Date
        Get
            Return mNgay_thang
        End Get
        Set(ByVal Value As Date)
            mNgay_thang = Value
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
    Public Property Thu() As Integer
        Get
            Return mThu
        End Get
        Set(ByVal Value As Integer)
            mThu = Value
        End Set
    End Property
    Public Property Tiet() As Integer
        Get
            Return mTiet
        End Get
        Set(ByVal Value As Integer)
            mTiet = Value
        End Set
    End Property
    Public Property So_tiet() As Integer
        Get
            Return mSo_tiet
        End Get
        Set(ByVal Value As Integer)
            mSo_tiet = Value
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
    Public Property Loai_sk() As Integer
        Get
            Return mLoai_sk
        End Get
        Set(ByVal Value As Integer)
            mLoai_sk = Value
        End Set
    End Property
    Public Property ID_cb_thay() As Integer
        Get
            Return mID_cb_thay
        End Get
        Set(ByVal Value As Integer)
            mID_cb_thay = Value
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
