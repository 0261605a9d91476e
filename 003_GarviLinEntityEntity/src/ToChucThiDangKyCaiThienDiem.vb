''' <summary>
''' A student's registration to resit an exam to improve a mark, and its approval.
''' </summary>
Public Class ToChucThiDangKyCaiThienDiem
#Region " Member Variables "
    ''' <summary>
    ''' ID_sv and ID_mon default to 0 and are stored without checks.
    ''' </summary>
    Private mID_sv As Integer = 0
    ''' <summary>
    ''' Hoc_ky with Nam_hoc, and Hoc_ky_thi with Nam_hoc_thi, form two separate term pairs. Nothing
    ''' copies one pair into the other or checks that the second comes after the first.
    ''' </summary>
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mID_mon As Integer = 0
    ''' <summary>
    ''' Duyet starts False, so a newly built registration is unapproved until a caller sets it.
    ''' Setting it does not touch any other field.
    ''' </summary>
    Private mDuyet As Boolean = False
    Private mHoc_ky_thi As Integer = 0
    Private mNam_hoc_thi As String = ""
    ''' <summary>
    ''' Ghi_chu is free text that starts empty and accepts Nothing.
    ''' </summary>
    Private mGhi_chu As String = ""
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
    Public Property ID_mon() As Integer
        Get
            Return mID_mon
        End Get
        Set(ByVal Value As Integer)
            mID_mon = Value
        End Set
    End Property
    Public Property Duyet() As Boolean
        Get
            Return mDuyet
        End Get
        Set(ByVal Value As Boolean)
            mDuyet = Value
        End Set
    End Property
    Public Property Hoc_ky_thi() As Integer
        Get
            Return mHoc_ky_thi
        End Get
        Set(ByVal Value As Integer)
            mHoc_ky_thi = Value
        End Set
    End Property
    Public Property Nam_hoc_thi() As String
        Get
            Return mNam_hoc_thi
        End Get
        Set(ByVal Value As String)
            mNam_hoc_thi = Value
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
#End Region

End Class
