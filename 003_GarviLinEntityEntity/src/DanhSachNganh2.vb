''' <summary>
''' A student's enrolment in a second major.
''' </summary>
Public Class DanhSachNganh2
#Region " Member Variables "
    Private mID_sv As Integer = 0
    Private mID_dt2 As Integer = 0
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mSo_qd As String = ""
    ''' <summary>
    ''' Assigning Nothing to a Date gives it the Date default, midnight on 1 January of year 1, so
    ''' Ngay_qd reads that value until it is set.
    ''' </summary>
    Private mNgay_qd As Date = Nothing
    Private mNoi_dung As String = ""
    ''' <summary>
    ''' Ngung_hoc starts False and changes only when its setter is called; nothing here derives it
    ''' from other fields.
    ''' </summary>
    Private mNgung_hoc As Boolean = False
    ''' <summary>
    ''' Khoa_hoc2 is an Integer kept apart from Hoc_ky and Nam_hoc, and no field is checked against
    ''' another.
    ''' </summary>
    Private mKhoa_hoc2 As Integer = 0
#End Region

#Region " Properties "
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
    Public Property ID_dt2() As Integer
        Get
            Return mID_dt2
        End Get
        Set(ByVal Value As Integer)
            mID_dt2 = Value
        End Set
    End Property
    Public Property Hoc_ky() As Integer
        Get
            Return mHoc_ky
        End Get
        Set(ByVal Value As Integer)
            mHoc_ky = Value
        End Set
    End Property
    Public Property Nam_hoc() As String
        Get
            Return mNam_hoc
        End Get
        Set(ByVal Value As String)
            mNam_hoc = Value
        End Set
    End Property
    Public Property So_qd() As String
        Get
            Return mSo_qd
        End Get
        Set(ByVal Value As String)
            mSo_qd = Value
        End Set
    End Property
    ''' <summary>
    ''' Ngay_qd is a non-nullable Date, so a caller cannot store "no date", and an unset Ngay_qd
    ''' equals Date.MinValue.
    ''' </summary>
    Public Property Ngay_qd() As Date
        Get
            Return mNgay_qd
        End Get
        Set(ByVal Value As Date)
            mNgay_qd = Value
        End Set
    End Property
    Public Property Noi_dung() As String
        Get
            Return mNoi_dung
        End Get
        Set(ByVal Value As String)
            mNoi_dung = Value
        End Set
    End Property
    Public Property Ngung_hoc() As Boolean
        Get
            Return mNgung_hoc
        End Get
        Set(ByVal Value As Boolean)
            mNgung_hoc = Value
        End Set
    End Property
    Public Property Khoa_hoc2() As Integer
        Get
            Return mKhoa_hoc2
        End Get
        Set(ByVal Value As Integer)
            mKhoa_hoc2 = Value
        End Set
    End Property
#End Region

End Class
