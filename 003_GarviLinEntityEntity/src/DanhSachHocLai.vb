''' <summary>
''' A student's registration to retake a subject in a term.
''' </summary>
Public Class DanhSachHocLai
#Region " Member Variables "
    ''' <summary>
    ''' All eight fields default to 0 or an empty string, so a record that was never filled in has
    ''' ID_sv, ID_mon and ID_lop all 0 and cannot be told apart from one set to 0 on purpose.
    ''' </summary>
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mID_sv As Integer = 0
    Private mID_mon As Integer = 0
    ''' <summary>
    ''' So_hoc_trinh is an Integer, so fractional values cannot be held, and the setter stores any
    ''' whole number, including negatives.
    ''' </summary>
    Private mSo_hoc_trinh As Integer = 0
    Private mTen_lop_hoc_lai As String = ""
    Private mID_lop As Integer = 0
    Private mID_dk_hoc_lai As Integer = 0
#End Region

#Region " Properties "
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
    ''' <summary>
    ''' Ten_lop_hoc_lai is stored separately from ID_lop; setting one never updates the other, so a
    ''' caller changing the class must set both.
    ''' </summary>
    Public Property Ten_lop_hoc_lai() As String
        Get
            Return mTen_lop_hoc_lai
        End Get
        Set(ByVal Value As String)
            mTen_lop_hoc_lai = Value
        End Set
    End Property
    Public Property ID_lop() As Integer
        Get
            Return mID_lop
        End Get
        Set(ByVal Value As Integer)
            mID_lop = Value
        End Set
    End Property
    ''' <summary>
    ''' ID_dk_hoc_lai is a plain field like the others, and the class does no lookup or uniqueness
    ''' check on it.
    ''' </summary>
    Public Property ID_dk_hoc_lai() As Integer
        Get
            Return mID_dk_hoc_lai
        End Get
        Set(ByVal Value As Integer)
            mID_dk_hoc_lai = Value
        End Set
    End Property
#End Region

End Class
