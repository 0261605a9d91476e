' Scholarship categories are stored as records, and a container instance holds them in an
' ArrayList. The container looks up a category from a study average and a conduct score. Both
' threshold lookups scan in list order and take the first entry whose minimums the scores meet.
' The list must therefore run from the highest thresholds to the lowest, or a lower category would
' win before a better one is reached.
Option Explicit On
Namespace Entity
Public Class XepLoaiHocBong
    '########################################
    Private mID_xep_loai_hb As Integer = 0
    Private mMa_xep_loai As String = ""
    Private mTen_xep_loai As String = ""
    Private mTu_diem_ht As Double = 0
    Private mTu_diem_ht4 As Double = 0
    Private mTu_diem_rl As Double = 0
    ''' <summary>
    ''' Held as Integer, unlike the Double score thresholds.
    ''' </summary>
    Private mSo_tien As Integer = 0
    Private mXepLoaiHocBong As New ArrayList
    '########################################
    Public Sub Add(ByVal xeploai As XepLoaiHocBong)
        mXepLoaiHocBong.Add(xeploai)
    End Sub
    Public Sub Remove(ByVal idx As Integer)
        mXepLoaiHocBong.RemoveAt(idx)
    End Sub
    ''' <summary>
    ''' The index is returned as a String, and "-1" means no match. The test is a half-open band
    ''' [Tu_diem_ht, Tu_diem_ht4) on the same value; e.g. an entry at index 0 with 8 and 9 matches
    ''' TBCHT 8.5 ("0") but not 9.
    ''' </summary>
    Public Function Tim_idx(ByVal TBCHT As Double) As String
        Dim i As Integer
        For i = 0 To mXepLoaiHocBong.Count - 1
            If (CType(mXepLoaiHocBong(i), XepLoaiHocBong).Tu_diem_ht <= TBCHT And CType(mXepLoaiHocBong(i), XepLoaiHocBong).Tu_diem_ht4 > TBCHT) Then
                Return CStr(i)
            End If
        Next
        Return CStr(-1)
    End Function
    '########################################
    Public ReadOnly Property Count() As Integer
        Get
            Return mXepLoaiHocBong.Count
        End Get
    End Property
    Function XepLoaiHocBongThang4(ByVal TBCHT4 As Double, ByVal DiemRL As Integer) As XepLoaiHocBong
        '- Cho TBC thang 4 va Diem RL 
        '- Tra ve Xep Loai Hoc Bong
        Dim objXepLoai As New XepLoaiHocBong
        Dim i As Integer
        For i = 0 To mXepLoaiHocBong.Count - 1
            ' Both minimums must be met; e.g. list [ht4 3.6 / rl 80, ht4 3.2 / rl 70] with TBCHT4
            ' 3.4 and DiemRL 85: the first fails on 3.6 > 3.4, so the second is returned.
            If (CType(mXepLoaiHocBong(i), XepLoaiHocBong).Tu_diem_ht4 <= TBCHT4 And _
                CType(mXepLoaiHocBong(i), XepLoaiHocBong).Tu_diem_rl <= DiemRL) Then
                objXepLoai = CType(mXepLoaiHocBong(i), XepLoaiHocBong)
                Exit For
            End If
        Next
        Return objXepLoai
    End Function
    ''' <summary>
    ''' Mirrors XepLoaiHocBongThang4 but tests Tu_diem_ht, so the same ordered list serves both
    ''' scales.
    ''' </summary>
    Function XepLoaiHocBongThang10(ByVal TBCHT10 As Double, ByVal DiemRL As Integer) As XepLoaiHocBong
        '- Cho TBC thang 10 va Diem RL 
        '- Tra ve Xep Loai Hoc Bong
        Dim objXepLoai As New XepLoaiHocBong
        Dim i As Integer
        For i = 0 To mXepLoaiHocBong.Count - 1
            If (CType(mXepLoaiHocBong(i), XepLoaiHocBong).Tu_diem_ht <= TBCHT10 And _
                CType(mXepLoaiHocBong(i), XepLoaiHocBong).Tu_diem_rl <= DiemRL) Then
                objXepLoai = CType(mXepLoaiHocBong(i), XepLoaiHocBong)
                Exit For
            End If
        Next
        Return objXepLoai
    End Function
    '########################################
    Default Public Property XepLoaiHocBongChiTiet(ByVal idx As Integer) As XepLoaiHocBong
        Get
            Return mXepLoaiHocBong(idx)
        End Get
        Set(ByVal Value As XepLoaiHocBong)
            mXepLoaiHocBong(idx) = Value
        End Set
    End Property
    '########################################
    Public Property ID_xep_loai_hb() As Integer
        Get
            Return mID_xep_loai_hb
        End Get
        Set(ByVal Value As Integer)
            mID_xep_loai_hb = Value
        End Set
    End Property
    Public Property Ma_xep_loai() As String
        Get
            Return mMa_xep_loai
        End Get
        Set(ByVal Value As String)
            mMa_xep_loai = Value
        End Set
    End Property
    Public Property Ten_xep_loai() As String
        Get
            Return mTen_xep_loai
        End Get
        Set(ByVal Value As String)
            mTen_xep_loai = Value
        End Set
    End Property
    Public Property Tu_diem_ht() As Double
        Get
            Return mTu_diem_ht
        End Get
        Set(ByVal Value As Double)
            mTu_diem_ht = Value
        End Set
    End Property
    Public Property Tu_diem_ht4() As Double
        Get
            Return mTu_diem_ht4
        End Get
        Set(ByVal Value As Double)
            mTu_diem_ht4 = Value
        End Set
    End Property
    Public Property Tu_diem_rl() As Double
        Get
            Return mTu_diem_rl
        End Get
        Set(ByVal Value As Double)
            mTu_diem_rl = Value
        End Set
    End Property
    Public Property So_tien() As Integer
        Get
            Return mSo_tien
        End Get
        Set(ByVal Value As Integer)
            mSo_tien = Value
        End Set
    End Property
End Class
End Namespace
