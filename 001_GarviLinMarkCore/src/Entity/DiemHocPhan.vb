' A record of score values that also acts as a container of more instances of its own type. Add
' appends to an untyped ArrayList. Tim_idx finds a position by matching four fields, and the
' default indexer and Remove then use that position. The scalar properties are plain field
' wrappers that default to 0 or the empty string. The inner list is separate from them, so an
' instance's own values are not among its entries unless it is added to itself.
Imports System
Namespace Entity
Public Class DiemHocPhan
    Private mID_diem_hp As Integer = 0
    Private mID_diem As Integer = 0
    Private mLan_thi_hp As Integer = 0
    Private mLan_hoc_hp As Integer = 0
    Private mHoc_ky_hp As Integer = 0
    Private mNam_hoc_hp As String = ""
    Private mTBCHP As Double = 0
    Private mDiem_chu As String = ""
    Private mDiem_so As Double = 0
    Private mCong_thuc_tinh_diem As String = ""
    Private mDu_lieu_tinh_diem As String = ""
    Private mGhi_chu_hp As String = ""
    Private mID_diem_goc As Integer = 0
    Private mUserName As String = ""
    ''' <summary>
    ''' Created per instance, so every object, including each one stored in another's list, owns its
    ''' own list, which starts empty. Items are held as Object and cast back on read.
    ''' </summary>
    Private mDiemHocPhan As ArrayList = New ArrayList

    ''' <summary>
    ''' Appends without a duplicate check, so two entries with the same four key fields can coexist,
    ''' and Tim_idx will only ever return the earlier one.
    ''' </summary>
    Public Sub Add(ByVal dKT As DiemHocPhan)
        mDiemHocPhan.Add(dKT)
    End Sub
    ''' <summary>
    ''' Shifts every later entry down by one, so indexes obtained earlier from Tim_idx become stale.
    ''' An index outside 0 to Count-1 raises ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Remove(ByVal idx As Integer)
        mDiemHocPhan.RemoveAt(idx)
    End Sub
    ''' <summary>
    ''' Linear scan from index 0 that returns the first position where all four fields equal the
    ''' arguments, or -1 when none match or the list is empty. And does not short-circuit, so all
    ''' four comparisons run for each entry. For example, with entries keyed (1,1,1,y) and
    ''' (2,1,1,y), the arguments 2,1,1,y return 1.
    ''' </summary>
    Public Function Tim_idx(ByVal Lan_thi_hp As Integer, ByVal Lan_hoc_hp As Integer, ByVal Hoc_ky_hp As Integer, ByVal Nam_hoc_hp As String) As Integer
        For i As Integer = 0 To mDiemHocPhan.Count - 1
            If CType(mDiemHocPhan(i), DiemHocPhan).Lan_thi_hp = Lan_thi_hp And _
               CType(mDiemHocPhan(i), DiemHocPhan).Lan_hoc_hp = Lan_hoc_hp And _
               CType(mDiemHocPhan(i), DiemHocPhan).Hoc_ky_hp = Hoc_ky_hp And _
               CType(mDiemHocPhan(i), DiemHocPhan).Nam_hoc_hp = Nam_hoc_hp Then Return i
        Next
        Return -1
    End Function
    Public ReadOnly Property Count() As Integer
        Get
            Return mDiemHocPhan.Count
        End Get
    End Property
    ''' <summary>
    ''' Both Get and Set need 0 &lt;= idx &lt; Count. Set only overwrites an existing slot and
    ''' cannot grow the list; only Add does that.
    ''' </summary>
    Default Public Property s(ByVal idx As Integer) As DiemHocPhan
        Get
            Return CType(mDiemHocPhan(idx), DiemHocPhan)
        End Get
        Set(ByVal Value As DiemHocPhan)
            mDiemHocPhan(idx) = Value
        End Set
    End Property
    Public Property ID_diem_hp() As Integer
        Get
            Return mID_diem_hp
        End Get
        Set(ByVal Value As Integer)
            mID_diem_hp = Value
        End Set
    End Property
    Public Property ID_diem() As Integer
        Get
            Return mID_diem
        End Get
        Set(ByVal Value As Integer)
            mID_diem = Value
        End Set
    End Property
    Public Property Lan_thi_hp() As Integer
        Get
            Return mLan_thi_hp
        End Get
        Set(ByVal Value As Integer)
            mLan_thi_hp = Value
        End Set
    End Property
    Public Property Lan_hoc_hp() As Integer
        Get
            Return mLan_hoc_hp
        End Get
        Set(ByVal Value As Integer)
            mLan_hoc_hp = Value
        End Set
    End Property
    Public Property Hoc_ky_hp() As Integer
        Get
            Return mHoc_ky_hp
        End Get
        Set(ByVal Value As Integer)
            mHoc_ky_hp = Value
        End Set
    End Property
    Public Property Nam_hoc_hp() As String
        Get
            Return mNam_hoc_hp
        End Get
        Set(ByVal Value As String)
            mNam_hoc_hp = Value
        End Set
    End Property
    Public Property TBCHP() As Double
        Get
            Return mTBCHP
        End Get
        Set(ByVal Value As Double)
            mTBCHP = Value
        End Set
    End Property
    Public Property Diem_chu() As String
        Get
            Return mDiem_chu
        End Get
        Set(ByVal Value As String)
            mDiem_chu = Value
        End Set
    End Property
    Public Property Diem_so() As Double
        Get
            Return mDiem_so
        End Get
        Set(ByVal Value As Double)
            mDiem_so = Value
        End Set
    End Property
    Public Property Cong_thuc_tinh_diem() As String
        Get
            Return mCong_thuc_tinh_diem
        End Get
        Set(ByVal Value As String)
            mCong_thuc_tinh_diem = Value
        End Set
    End Property
    Public Property Du_lieu_tinh_diem() As String
        Get
            Return mDu_lieu_tinh_diem
        End Get
        Set(ByVal Value As String)
            mDu_lieu_tinh_diem = Value
        End Set
    End Property
    Public Property Ghi_chu_hp() As String
        Get
            Return mGhi_chu_hp
        End Get
        Set(ByVal Value As String)
            mGhi_chu_hp = Value
        End Set
    End Property
    Public Property ID_diem_goc() As Integer
        Get
            Return mID_diem_goc
        End Get
        Set(ByVal Value As Integer)
            mID_diem_goc = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property
End Class
End Namespace
