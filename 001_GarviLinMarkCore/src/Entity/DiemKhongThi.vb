' Holds one record of fields with get/set accessors and also acts as a container for further
' DiemKhongThi records kept in a private ArrayList. A caller fills a container instance through
' Add, looks entries up with Tim_idx on the triple Lan_hoc_kt, Hoc_ky_kt and Nam_hoc_kt, and reads
' or replaces them through the default indexer t. The container's own record fields are
' independent of its child list, and no method looks into the children's own lists.
Imports GarviLin.MarkCore.Entity.Generic
Imports System
Namespace Entity
Public Class DiemKhongThi
    Private mID_diem_kt As Integer = 0
    Private mID_diem As Integer = 0
    Private mLan_hoc_kt As Integer = 0
    Private mHoc_ky_kt As Integer = 0
    Private mNam_hoc_kt As String = ""
    Private mKhong_thi_lan1 As Boolean = False
    Private mLy_do_kt As String = ""
    Private mKy_hieu_khong_thi As String = ""
    Private mGhi_chu_kt As String = ""
    Private mDuyet As Boolean = False
    Private mUserName As String = ""
    ''' <summary>
    ''' Child records owned by this instance. Positions shift down by one after Remove, so an index
    ''' from Tim_idx stays valid only until the next Remove.
    ''' </summary>
    Private mDiemKhongThi As System.Collections.ArrayList = New System.Collections.ArrayList

    Public Sub Add(ByVal dKT As DiemKhongThi)
        mDiemKhongThi.Add(dKT)
    End Sub

    Public Sub Remove(ByVal idx As Integer)
        mDiemKhongThi.RemoveAt(idx)
    End Sub

    ''' <summary>
    ''' Default property, so a container can be indexed as c(i). An index outside 0 to Count - 1
    ''' makes the ArrayList throw ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Property t(ByVal idx As Integer) As DiemKhongThi
        Get
            Return CType(mDiemKhongThi(idx), DiemKhongThi)
        End Get
        Set(ByVal value As DiemKhongThi)
            mDiemKhongThi(idx) = value
        End Set
    End Property

    ''' <summary>
    ''' Linear scan that returns the index of the first child whose three keys all equal the
    ''' arguments, or -1 if none does. For children (1, 1, "A") and (2, 1, "A"), Tim_idx(2, 1, "A")
    ''' returns 1 and Tim_idx(3, 1, "A") returns -1. Add does not prevent duplicates, so a later
    ''' child with the same keys is never returned by this search.
    ''' </summary>
    Public Function Tim_idx(ByVal Lan_hoc_kt As Integer, _
                             ByVal Hoc_ky_kt As Integer, _
                             ByVal Nam_hoc_kt As String) As Integer
        Dim i As Integer
        For i = 0 To mDiemKhongThi.Count - 1
            If CType(mDiemKhongThi(i), DiemKhongThi).Lan_hoc_kt = Lan_hoc_kt And _
               CType(mDiemKhongThi(i), DiemKhongThi).Hoc_ky_kt = Hoc_ky_kt And _
               CType(mDiemKhongThi(i), DiemKhongThi).Nam_hoc_kt = Nam_hoc_kt Then Return i
        Next
        Return -1
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return mDiemKhongThi.Count
        End Get
    End Property

    Public Property ID_diem_kt() As Integer
        Get
            Return mID_diem_kt
        End Get
        Set(ByVal value As Integer)
            mID_diem_kt = value
        End Set
    End Property

    Public Property ID_diem() As Integer
        Get
            Return mID_diem
        End Get
        Set(ByVal value As Integer)
            mID_diem = value
        End Set
    End Property

    Public Property Lan_hoc_kt() As Integer
        Get
            Return mLan_hoc_kt
        End Get
        Set(ByVal value As Integer)
            mLan_hoc_kt = value
        End Set
    End Property

    Public Property Hoc_ky_kt() As Integer
        Get
            Return mHoc_ky_kt
        End Get
        Set(ByVal value As Integer)
            mHoc_ky_kt = value
        End Set
    End Property

    Public Property Nam_hoc_kt() As String
        Get
            Return mNam_hoc_kt
        End Get
        Set(ByVal value As String)
            mNam_hoc_kt = value
        End Set
    End Property


    Public Property Khong_thi_lan1() As Boolean
        Get
            Return mKhong_thi_lan1
        End Get
        Set(ByVal value As Boolean)
            mKhong_thi_lan1 = value
        End Set
    End Property


    Public Property Ly_do_kt() As String
        Get
            Return mLy_do_kt
        End Get
        Set(ByVal value As String)
            mLy_do_kt = value
        End Set
    End Property


    Public Property Ky_hieu_khong_thi() As String
        Get
            Return mKy_hieu_khong_thi
        End Get
        Set(ByVal value As String)
            mKy_hieu_khong_thi = value
        End Set
    End Property

    Public Property Ghi_chu_kt() As String
        Get
            Return mGhi_chu_kt
        End Get
        Set(ByVal value As String)
            mGhi_chu_kt = value
        End Set
    End Property


    Public Property Duyet() As Boolean
        Get
            Return mDuyet
        End Get
        Set(ByVal value As Boolean)
            mDuyet = value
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

End Class
End Namespace
