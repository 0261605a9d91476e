' Holds five values, four Integers and one String, behind read/write properties and does nothing
' beyond storing and returning them. The Integer fields start at 0 and Nam_hoc at the empty
' string, so an unset field cannot be told apart from one set to those values.
Imports System

Public Class DanhSachDoiTuongHocPhi
#Region "Declare"
    Private mID_sv As Integer = 0
    Private mHoc_ky As Integer = 0
    ''' <summary>
    ''' Nam_hoc is kept as a String rather than a number, so its format is whatever the caller
    ''' supplies, and nothing here parses or checks it.
    ''' </summary>
    Private mNam_hoc As String = ""
    Private mID_lop As Integer = 0
    Private mID_doi_tuong_hoc_phi As Integer = 0

#End Region

#Region "Properties"
    Public Property ID_sv() As Integer
        Get
            Return mID_sv
        End Get
        Set(ByVal value As Integer)
            mID_sv = value
        End Set
    End Property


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


    Public Property ID_lop() As Integer
        Get
            Return mID_lop
        End Get
        Set(ByVal value As Integer)
            mID_lop = value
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

#End Region
End Class
