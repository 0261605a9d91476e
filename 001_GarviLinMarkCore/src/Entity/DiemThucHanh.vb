' Represents one practical-exam score record and also holds a list of such records, so one
' instance can act as a student's whole set of practical attempts. Records enter through Add or
' the indexer and leave through Remove. The lookup methods scan the list in insertion order and
' act on the first record that matches. When nothing matches, the numeric lookups return -1 and
' Check_Locked returns False.
Namespace Entity
Public Class DiemThucHanh
    Private mEdited As Boolean = False
    Private mLan_thi_thuc_hanh As Integer = 0
    Private mNam_hoc_thuc_hanh As String = ""
    Private mHoc_ky_thuc_hanh As Integer = 0
    ''' <summary>
    ''' Defaults to 1, while the attempt number, term and lock flag default to 0.
    ''' </summary>
    Private mLan_hoc_thuc_hanh As Integer = 1
    Private mDiem_thuc_hanh As Double = 0
    Private mGhi_chu As String = ""
    ''' <summary>
    ''' Kept as an Integer; Check_Locked treats any nonzero value as locked.
    ''' </summary>
    Private mLocked As Integer = 0
    Private mUserName As String = ""
    ''' <summary>
    ''' Child records held by this instance; each element is a DiemThucHanh, because Add and the
    ''' indexer setter accept only that type.
    ''' </summary>
    Private mDiemThucHanh As ArrayList = New ArrayList

    Public Sub Add(ByVal diem As DiemThucHanh)
        mDiemThucHanh.Add(diem)
    End Sub
    ''' <summary>
    ''' ArrayList.RemoveAt shifts later items down, so any positions obtained earlier from
    ''' idx_diem_thuc_hanh are stale after this call.
    ''' </summary>
    Public Sub Remove(ByVal idx As Integer)
        mDiemThucHanh.RemoveAt(idx)
    End Sub
    ''' <summary>
    ''' Returns the list position of the first record matching all four keys, or -1, so the result
    ''' can be passed to Remove or the indexer.
    ''' </summary>
    Public Function idx_diem_thuc_hanh(ByVal Lan_thi_thuc_hanh As Integer, _
                                        ByVal Lan_hoc_thuc_hanh As Integer, _
                                        ByVal Hoc_ky As Integer, _
                                        ByVal Nam_hoc As String) As Double

        For i As Integer = 0 To mDiemThucHanh.Count - 1
            If CType(mDiemThucHanh(i), DiemThucHanh).Lan_hoc_thuc_hanh = Lan_hoc_thuc_hanh And _
                CType(mDiemThucHanh(i), DiemThucHanh).Hoc_ky_thuc_hanh = Hoc_ky And _
                CType(mDiemThucHanh(i), DiemThucHanh).Nam_hoc_thuc_hanh = Nam_hoc And _
                CType(mDiemThucHanh(i), DiemThucHanh).mLan_thi_thuc_hanh = Lan_thi_thuc_hanh Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Returns the score of the first record whose exam attempt equals Lan_thi, ignoring term, year
    ''' and study attempt.
    ''' </summary>
    Public Function Diem_thuc_hanh_lan(ByVal Lan_thi As Integer) As Double
        For i As Integer = 0 To mDiemThucHanh.Count - 1
            If CType(mDiemThucHanh(i), DiemThucHanh).Lan_thi_thuc_hanh = Lan_thi Then
                Return CType(mDiemThucHanh(i), DiemThucHanh).Diem_thuc_hanh
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Starts at -1, so an empty list yields -1; for scores 7, 8.5 and 6 the running value goes -1,
    ''' 7, 8.5, and then stays at 8.5.
    ''' </summary>
    Public Function Diem_thuc_hanh_max() As Double
        Dim Diem_tb As Double = -1
        For i As Integer = 0 To mDiemThucHanh.Count - 1
            If CType(mDiemThucHanh(i), DiemThucHanh).Diem_thuc_hanh >= Diem_tb Then
                Diem_tb = CType(mDiemThucHanh(i), DiemThucHanh).Diem_thuc_hanh
            End If
        Next
        Return Diem_tb
    End Function
    ''' <summary>
    ''' Only the first record with a matching attempt is checked; later records with the same
    ''' attempt number are ignored.
    ''' </summary>
    Public Function Check_Locked(ByVal Lan_thi As Integer) As Boolean
        For i As Integer = 0 To mDiemThucHanh.Count - 1
            If CType(mDiemThucHanh(i), DiemThucHanh).Lan_thi_thuc_hanh = Lan_thi Then
                Return (CType(mDiemThucHanh(i), DiemThucHanh).Locked <> 0)
            End If
        Next
        Return False
    End Function
    Public ReadOnly Property Count() As Integer
        Get
            Return mDiemThucHanh.Count
        End Get
    End Property
    ''' <summary>
    ''' Default indexer, so an instance can be read as obj(i); an index outside 0 to Count - 1 makes
    ''' ArrayList throw.
    ''' </summary>
    Default Public Property x(ByVal idx As Integer) As DiemThucHanh
        Get
            Return CType(mDiemThucHanh(idx), DiemThucHanh)
        End Get
        Set(ByVal value As DiemThucHanh)
            mDiemThucHanh(idx) = value
        End Set
    End Property
    Public Property Edited() As Boolean
        Get
            Return mEdited
        End Get
        Set(ByVal Value As Boolean)
            mEdited = Value
        End Set
    End Property
    Public Property Lan_thi_thuc_hanh() As Integer
        Get
            Return mLan_thi_thuc_hanh
        End Get
        Set(ByVal Value As Integer)
            mLan_thi_thuc_hanh = Value
        End Set
    End Property
    Public Property Diem_thuc_hanh() As Double
        Get
            Return mDiem_thuc_hanh
        End Get
        Set(ByVal Value As Double)
            mDiem_thuc_hanh = Value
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
    Public Property Locked() As Integer
        Get
            Return mLocked
        End Get
        Set(ByVal Value As Integer)
            mLocked = Value
        End Set
    End Property
    Public Property Lan_hoc_thuc_hanh() As Integer
        Get
            Return mLan_hoc_thuc_hanh
        End Get
        Set(ByVal Value As Integer)
            mLan_hoc_thuc_hanh = Value
        End Set
    End Property
    Public Property Hoc_ky_thuc_hanh() As Integer
        Get
            Return mHoc_ky_thuc_hanh
        End Get
        Set(ByVal Value As Integer)
            mHoc_ky_thuc_hanh = Value
        End Set
    End Property
    Public Property Nam_hoc_thuc_hanh() As String
        Get
            Return mNam_hoc_thuc_hanh
        End Get
        Set(ByVal Value As String)
            mNam_hoc_thuc_hanh = Value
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
