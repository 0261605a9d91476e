' Each class here is both one graduation rank record and a container of such records. A record
' holds a code, a name, an English name, a note and score bounds. The container keeps its records
' in an ArrayList, and HaBacXepHangTotNghiep walks that list to find the entry that follows a
' given rank. That lookup depends only on list order, so callers must add ranks in the order they
' want them stepped through. XepHangTotNghiepThangDiem10 repeats the same design with a single
' pair of score bounds.
Option Explicit On

Namespace Entity
Public Class XepHangTotNghiep
    Private mID_xep_hang As Integer = 0
    Private mTu_diem As Double = 0
    Private mDen_diem As Double = 0
    ''' <summary>
    ''' A second pair of bounds, stored beside Tu_diem/Den_diem; no method in this class reads
    ''' either pair.
    ''' </summary>
    Private mTu_diem_thang10 As Double = 0
    Private mDen_diem_thang10 As Double = 0
    Private mMa_xep_hang As String = ""
    Private mXep_hang As String = ""
    Private mXep_hang_En As String = ""
    Private mGhi_chu As String = ""
    ''' <summary>
    ''' Child records live here, separate from this instance's own scalar fields, so one object can
    ''' act as a list holder while its own ID and bounds stay at their defaults.
    ''' </summary>
    Private mXepHangTotNghiep As New ArrayList


    Public Sub Add(ByVal xephang As XepHangTotNghiep)
        mXepHangTotNghiep.Add(xephang)
    End Sub
    Public Sub Remove(ByVal idx As Integer)
        ' Later items shift down by one, and an index outside 0..Count-1 makes ArrayList throw
        ' ArgumentOutOfRangeException.
        mXepHangTotNghiep.RemoveAt(idx)
    End Sub
    Public Function Count() As Integer
        Return mXepHangTotNghiep.Count
    End Function


    '########################################
    'Xác định hạ bậc
    'Input: Xếp hạng XepHang
    'Output: Xếp hạng sau khi hạ bậc, nếu là bậc thấp nhất thì trả về chính nó.
    Public Function XepHangTotNghiep(ByVal idx As Integer) As XepHangTotNghiep
        ' The ArrayList element comes back as Object and is converted to XepHangTotNghiep on
        ' return; an out-of-range index throws.
        Return mXepHangTotNghiep(idx)
    End Function
    ''' <summary>
    ''' Ranks are matched by ID_xep_hang, not by reference, so a separately built object with the
    ''' same ID works; e.g. list [id1, id2, id3]: passing id2 returns the id3 entry, passing id3
    ''' (last) or an ID not in the list returns the argument unchanged.
    ''' </summary>
    Public Function HaBacXepHangTotNghiep(ByVal objXepHang As XepHangTotNghiep) As XepHangTotNghiep
        Dim i As Integer
        For i = 0 To mXepHangTotNghiep.Count - 1
            If CType(mXepHangTotNghiep(i), XepHangTotNghiep).ID_xep_hang = objXepHang.ID_xep_hang Then
                ' A match on the last element does not return; the loop runs on, and if no other
                ' entry matches, the argument is returned.
                If i < mXepHangTotNghiep.Count - 1 Then
                    Return mXepHangTotNghiep(i + 1)
                End If
            End If
        Next
        Return objXepHang
    End Function

    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
        End Set
    End Property
    Public Property ID_xep_hang() As Integer
        Get
            Return mID_xep_hang
        End Get
        Set(ByVal Value As Integer)
            mID_xep_hang = Value
        End Set
    End Property

    Public Property Tu_diem() As Double
        Get
            Return mTu_diem
        End Get
        Set(ByVal Value As Double)
            mTu_diem = Value
        End Set
    End Property
    Public Property Den_diem() As Double
        Get
            Return mDen_diem
        End Get
        Set(ByVal Value As Double)
            mDen_diem = Value
        End Set
    End Property
    Public Property Tu_diem_thang10() As Double
        Get
            Return mTu_diem_thang10
        End Get
        Set(ByVal Value As Double)
            mTu_diem_thang10 = Value
        End Set
    End Property
    Public Property Den_diem_thang10() As Double
        Get
            Return mDen_diem_thang10
        End Get
        Set(ByVal Value As Double)
            mDen_diem_thang10 = Value
        End Set
    End Property
    Public Property Ma_xep_hang() As String
        Get
            Return mMa_xep_hang
        End Get
        Set(ByVal Value As String)
            mMa_xep_hang = Value
        End Set
    End Property
    Public Property Xep_hang() As String
        Get
            Return mXep_hang
        End Get
        Set(ByVal Value As String)
            mXep_hang = Value
        End Set
    End Property
    Public Property Xep_hang_En() As String
        Get
            Return mXep_hang_En
        End Get
        Set(ByVal Value As String)
            mXep_hang_En = Value
        End Set
    End Property
    Public ReadOnly Property Xep_hang_co_ha_bac() As Boolean
        Get
            ' Matches are case-insensitive through ToUpper, so the code is found whether stored as
            ' "xs" or "XS". Because Or does not short-circuit, both Ma_xep_hang and Xep_hang are
            ' read on every call.
            If (Ma_xep_hang.ToUpper = "XS") Or (Ma_xep_hang.ToUpper = "GI") Or _
                (Xep_hang.ToUpper = "XUẤT SẮC") Or (Xep_hang.ToUpper = "GIỎI") Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
End Class
''' <summary>
''' Same structure as XepHangTotNghiep but with a single Tu_diem/Den_diem range; its list field is
''' Public, so code outside can reorder or edit it without going through Add/Remove.
''' </summary>
Public Class XepHangTotNghiepThangDiem10
    Private mID_xep_hang As Integer = 0
    Private mMa_xep_hang As String = ""
    Private mTu_diem As Double = 0
    Private mDen_diem As Double = 0
    Private mXep_hang As String = ""
    Private mXep_hang_En As String = ""
    Private mGhi_chu As String = ""
    Public mXepHangTotNghiepThangDiem10 As New ArrayList


    Public Sub Add(ByVal xephang As XepHangTotNghiepThangDiem10)
        mXepHangTotNghiepThangDiem10.Add(xephang)
    End Sub
    Public Sub Remove(ByVal idx As Integer)
        mXepHangTotNghiepThangDiem10.RemoveAt(idx)
    End Sub
    Public Function Count() As Integer
        Return mXepHangTotNghiepThangDiem10.Count
    End Function

    '########################################
    'Xác định hạ bậc
    'Input: Xếp hạng XepHang
    'Output: Xếp hạng sau khi hạ bậc, nếu là bậc thấp nhất thì trả về chính nó.
    Public Function XepHangTotNghiep(ByVal idx As Integer) As XepHangTotNghiepThangDiem10
        Return mXepHangTotNghiepThangDiem10(idx)
    End Function
    ''' <summary>
    ''' Identical walk to the other class: matches by ID_xep_hang and returns the next list entry,
    ''' or the argument when the match is last or absent.
    ''' </summary>
    Public Function HaBacXepHangTotNghiep(ByVal objXepHang As XepHangTotNghiepThangDiem10) As XepHangTotNghiepThangDiem10
        Dim i As Integer
        For i = 0 To mXepHangTotNghiepThangDiem10.Count - 1
            If CType(mXepHangTotNghiepThangDiem10(i), XepHangTotNghiepThangDiem10).ID_xep_hang = objXepHang.ID_xep_hang Then
                If i < mXepHangTotNghiepThangDiem10.Count - 1 Then
                    Return mXepHangTotNghiepThangDiem10(i + 1)
                End If
            End If
        Next
        Return objXepHang
    End Function

    Public Property Ghi_chu() As String
        Get
            Return mGhi_chu
        End Get
        Set(ByVal Value As String)
            mGhi_chu = Value
        End Set
    End Property
    Public Property ID_xep_hang() As Integer
        Get
            Return mID_xep_hang
        End Get
        Set(ByVal Value As Integer)
            mID_xep_hang = Value
        End Set
    End Property
    Public Property Tu_diem() As Double
        Get
            Return mTu_diem
        End Get
        Set(ByVal Value As Double)
            mTu_diem = Value
        End Set
    End Property
    Public Property Den_diem() As Double
        Get
            Return mDen_diem
        End Get
        Set(ByVal Value As Double)
            mDen_diem = Value
        End Set
    End Property
    Public Property Ma_xep_hang() As String
        Get
            Return mMa_xep_hang
        End Get
        Set(ByVal Value As String)
            mMa_xep_hang = Value
        End Set
    End Property
    Public Property Xep_hang() As String
        Get
            Return mXep_hang
        End Get
        Set(ByVal Value As String)
            mXep_hang = Value
        End Set
    End Property
    Public Property Xep_hang_En() As String
        Get
            Return mXep_hang_En
        End Get
        Set(ByVal Value As String)
            mXep_hang_En = Value
        End Set
    End Property
    ''' <summary>
    ''' Same four-way check as in XepHangTotNghiep, so records of either class flag the same codes
    ''' and names.
    ''' </summary>
    Public ReadOnly Property Xep_hang_co_ha_bac() As Boolean
        Get
            If (Ma_xep_hang.ToUpper = "XS") Or (Ma_xep_hang.ToUpper = "GI") Or _
                (Xep_hang.ToUpper = "XUẤT SẮC") Or (Xep_hang.ToUpper = "GIỎI") Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
End Class
End Namespace
