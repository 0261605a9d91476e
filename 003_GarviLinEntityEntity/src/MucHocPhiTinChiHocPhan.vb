' Stores eight values behind read/write properties: five Integer fields, the String Nam_hoc and
' two Integer amounts, with no computation between them. Hoc_ky, Nam_hoc, ID_he, Dot,
' ID_doi_tuong_hoc_phi and ID_mon are separate fields. The class neither combines them into one
' key nor checks them against each other.
Imports System

Public Class MucHocPhiTinChiHocPhan
#Region "Declare"
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    Private mID_he As Integer = 0
    Private mDot As Integer = 0
    ''' <summary>
    ''' ID_doi_tuong_hoc_phi has the same name and Integer type as the field in
    ''' DanhSachDoiTuongHocPhi, but the code here does not link the two classes.
    ''' </summary>
    Private mID_doi_tuong_hoc_phi As Integer = 0
    Private mID_mon As Integer = 0
    ''' <summary>
    ''' So_tien_hoc_di and So_tien_hoc_lai are two separate Integers, and neither is derived from
    ''' the other. Each is limited to the Integer range of about plus or minus 2.1 billion.
    ''' </summary>
    Private mSo_tien_hoc_di As Integer = 0
    Private mSo_tien_hoc_lai As Integer = 0

#End Region

#Region "Properties"
    Public Property Hoc_ky() As Integer
        Get
            Return mHoc_ky
        End Get
        Set(ByVal value As Integer)
            mHoc_ky = value
        End Set
    End Property


    Public Property Nam_hoc() As String
        Get
            Return mNam_hoc
        End Get
        Set(ByVal value As String)
            mNam_hoc = value
        End Set
    End Property


    Public Property ID_he() As Integer
        Get
            Return mID_he
        End Get
        Set(ByVal value As Integer)
            mID_he = value
        End Set
    End Property


    Public Property Dot() As Integer
        Get
            Return mDot
        End Get
        Set(ByVal value As Integer)
            mDot = value
        End Set
    End Property


    Public Property ID_doi_tuong_hoc_phi() As Integer
        Get
            Return mID_doi_tuong_hoc_phi
        End Get
        Set(ByVal value As Integer)
            mID_doi_tuong_hoc_phi = value
        End Set
    End Property


    Public Property ID_mon() As Integer
        Get
            Return mID_mon
        End Get
        Set(ByVal value As Integer)
            mID_mon = value
        End Set
    End Property


    Public Property So_tien_hoc_di() As Integer
        Get
            Return mSo_tien_hoc_di
        End Get
        Set(ByVal value As Integer)
            mSo_tien_hoc_di = value
        End Set
    End Property


    Public Property So_tien_hoc_lai() As Integer
        Get
            Return mSo_tien_hoc_lai
        End Get
        Set(ByVal value As Integer)
            mSo_tien_hoc_lai = value
        End Set
    End Property

#End Region
End Class
