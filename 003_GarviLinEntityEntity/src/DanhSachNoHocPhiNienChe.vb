' Stores six values, including an Integer amount, a Date and a user-name string, behind read/write
' properties with no further logic. The setters accept any value, so negative amounts or Nothing
' strings pass through unchanged.
Imports System

Public Class DanhSachNoHocPhiNienChe
#Region "Declare"
    Private mID_sv As Integer = 0
    Private mHoc_ky As Integer = 0
    Private mNam_hoc As String = ""
    ''' <summary>
    ''' So_tien_no is an Integer, so it holds at most 2,147,483,647. Converting a larger Long into
    ''' it raises an overflow before the setter runs.
    ''' </summary>
    Private mSo_tien_no As Integer = 0
    ''' <summary>
    ''' The string literal is converted to a Date when the object is built, which compiles only with
    ''' Option Strict Off. Because 1/1/1900 reads the same as month/day or day/month, the result
    ''' does not depend on culture, and Ngay_cap_nhat returns this date until it is set.
    ''' </summary>
    Private mNgay_cap_nhat As Date = "1/1/1900"
    Private mUserName As String = ""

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


    Public Property So_tien_no() As Integer
        Get
            Return mSo_tien_no
        End Get
        Set(ByVal value As Integer)
            mSo_tien_no = value
        End Set
    End Property


    Public Property Ngay_cap_nhat() As Date
        Get
            Return mNgay_cap_nhat
        End Get
        Set(ByVal value As Date)
            mNgay_cap_nhat = value
        End Set
    End Property


    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal value As String)
            mUserName = value
        End Set
    End Property

#End Region
End Class
