' Holds one record of twelve values behind plain read/write properties and does nothing beyond
' storing them. Integer fields start at 0 and String fields at the empty string, so a new instance
' returns no Nothing strings until a caller assigns one. The setters store any value as given.
' They make no range, order or cross-field check, so code that fills or reads the object must
' apply its own rules.
Imports System

Public Class BienLaiHoaDon
#Region "Declare"
    Private mNam As Integer = 0
    Private mKy_hieu_bien_lai As String = ""
    Private mTen_loai_bien_lai As String = ""
    Private mKy_hieu_mau_bien_lai As String = ""
    ''' <summary>
    ''' So_hoa_don_ton_tu and So_hoa_don_ton_den are independent Integers, and the class does not
    ''' require the first to be at most the second. Both are 0 on a new instance, so a reader cannot
    ''' tell an unset pair from one explicitly set to 0 and 0.
    ''' </summary>
    Private mSo_hoa_don_ton_tu As Integer = 0
    Private mSo_hoa_don_ton_den As Integer = 0
    ''' <summary>
    ''' The phat_hanh pair works the same way: each setter stores its own end alone, so setting only
    ''' one end leaves the other at 0.
    ''' </summary>
    Private mSo_hoa_don_phat_hanh_tu As Integer = 0
    Private mSo_hoa_don_phat_hanh_den As Integer = 0
    ''' <summary>
    ''' So_hoa_don_xoa_bo is an Integer count, while Hoa_don_xoa_bo_so is free text. Nothing keeps
    ''' the two in step, so a count of 2 may sit beside an empty string.
    ''' </summary>
    Private mSo_hoa_don_xoa_bo As Integer = 0
    Private mHoa_don_xoa_bo_so As String = ""
    ''' <summary>
    ''' So_hoa_don_mat and Hoa_don_mat follow the same count-plus-text split, and the class does no
    ''' check between them either.
    ''' </summary>
    Private mSo_hoa_don_mat As Integer = 0
    Private mHoa_don_mat As String = ""

#End Region

#Region "Properties"
    Public Property Nam() As Integer
        Get
            Return mNam
        End Get
        Set(ByVal value As Integer)
            mNam = value
        End Set
    End Property


    Public Property Ky_hieu_bien_lai() As String
        Get
            Return mKy_hieu_bien_lai
        End Get
        Set(ByVal value As String)
            mKy_hieu_bien_lai = value
        End Set
    End Property


    Public Property Ten_loai_bien_lai() As String
        Get
            Return mTen_loai_bien_lai
        End Get
        Set(ByVal value As String)
            mTen_loai_bien_lai = value
        End Set
    End Property


    Public Property Ky_hieu_mau_bien_lai() As String
        Get
            Return mKy_hieu_mau_bien_lai
        End Get
        Set(ByVal value As String)
            mKy_hieu_mau_bien_lai = value
        End Set
    End Property


    Public Property So_hoa_don_ton_tu() As Integer
        Get
            Return mSo_hoa_don_ton_tu
        End Get
        Set(ByVal value As Integer)
            mSo_hoa_don_ton_tu = value
        End Set
    End Property


    Public Property So_hoa_don_ton_den() As Integer
        Get
            Return mSo_hoa_don_ton_den
        End Get
        Set(ByVal value As Integer)
            mSo_hoa_don_ton_den = value
        End Set
    End Property


    Public Property So_hoa_don_phat_hanh_tu() As Integer
        Get
            Return mSo_hoa_don_phat_hanh_tu
        End Get
        Set(ByVal value As Integer)
            mSo_hoa_don_phat_hanh_tu = value
        End Set
    End Property


    Public Property So_hoa_don_phat_hanh_den() As Integer
        Get
            Return mSo_hoa_don_phat_hanh_den
        End Get
        Set(ByVal value As Integer)
            mSo_hoa_don_phat_hanh_den = value
        End Set
    End Property


    Public Property So_hoa_don_xoa_bo() As Integer
        Get
            Return mSo_hoa_don_xoa_bo
        End Get
        Set(ByVal value As Integer)
            mSo_hoa_don_xoa_bo = value
        End Set
    End Property


    Public Property Hoa_don_xoa_bo_so() As String
        Get
            Return mHoa_don_xoa_bo_so
        End Get
        Set(ByVal value As String)
            mHoa_don_xoa_bo_so = value
        End Set
    End Property


    Public Property So_hoa_don_mat() As Integer
        Get
            Return mSo_hoa_don_mat
        End Get
        Set(ByVal value As Integer)
            mSo_hoa_don_mat = value
        End Set
    End Property


    Public Property Hoa_don_mat() As String
        Get
            Return mHoa_don_mat
        End Get
        Set(ByVal value As String)
            mHoa_don_mat = value
        End Set
    End Property

#End Region
End Class
