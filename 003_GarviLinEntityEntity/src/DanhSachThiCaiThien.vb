''' <summary>
''' A student's registration to resit an exam to improve a mark.
''' </summary>
Public Class DanhSachThiCaiThien
#Region " Member Variables "
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mID_sv As Integer = 0
    Private mID_mon As Integer = 0
    ''' <summary>
    ''' So_hoc_trinh is a whole number stored as given, with no link to ID_mon inside the class.
    ''' </summary>
    Private mSo_hoc_trinh As Integer = 0
    ''' <summary>
    ''' Ngay_cap_nhat starts at the Date default, midnight on 1 January of year 1, and the class
    ''' never stamps it, so it keeps that value until a caller sets it.
    ''' </summary>
    Private mNgay_cap_nhat As Date = Nothing
    ''' <summary>
    ''' ID_dk_thi_lai defaults to 0, so a new instance carries 0 here until it is assigned.
    ''' </summary>
    Private mID_dk_thi_lai As Integer = 0
#End Region

#Region " Properties "
    ''' <summary>
    ''' Hoc_ky is an Integer with no range check, and Nam_hoc is free text with no fixed format.
    ''' </summary>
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
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal Value As Integer)
            mID_sv = Value
        End Set
    End Property
    Public Property ID_mon() As Integer
        Get
            Return mID_mon
        End Get
        Set(ByVal Value As Integer)
            mID_mon = Value
        End Set
    End Property
    Public Property So_hoc_trinh() As Integer
        Get
            Return mSo_hoc_trinh
        End Get
        Set(ByVal Value As Integer)
            mSo_hoc_trinh = Value
        End Set
    End Property
    Public Property Ngay_cap_nhat() As Date
        Get
            Return mNgay_cap_nhat
        End Get
        Set(ByVal Value As Date)
            mNgay_cap_nhat = Value
        End Set
    End Property
    Public Property ID_dk_thi_lai() As Integer
        Get
            Return mID_dk_thi_lai
        End Get
        Set(ByVal Value As Integer)
            mID_dk_thi_lai = Value
        End Set
    End Property
#End Region

End Class
