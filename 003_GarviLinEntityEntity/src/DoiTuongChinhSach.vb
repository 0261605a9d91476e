''' <summary>
''' A student's policy group (support category) in a term and the decision that set it.
''' </summary>
Public Class DoiTuongChinhSach
#Region " Member Variables "
    ''' <summary>
    ''' These five fields are plain, each starting at 0 or an empty string, and their setters store
    ''' whatever they are given.
    ''' </summary>
    Private mID_sv As Integer = 0
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    ''' <summary>
    ''' ID_doi_tuong_ts holds an Integer with no lookup, and 0 is both the default and a value a
    ''' caller could set.
    ''' </summary>
    Private mID_doi_tuong_ts As Integer = 0
    ''' <summary>
    ''' So_QD is text, so its format is whatever the caller stores; its capitalised QD differs from
    ''' the So_qd spelling in other classes here.
    ''' </summary>
    Private mSo_QD As String = ""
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
    Public Property ID_doi_tuong_ts() As Integer
        Get
            Return mID_doi_tuong_ts
        End Get
        Set(ByVal Value As Integer)
            mID_doi_tuong_ts = Value
        End Set
    End Property
    Public Property So_QD() As String
        Get
            Return mSo_QD
        End Get
        Set(ByVal Value As String)
            mSo_QD = Value
        End Set
    End Property
#End Region

End Class
