Namespace Entity
    ''' <summary>
    ''' One theory exam result of a course mark (one per sitting) that is also the list of results.
    ''' The list methods read only the list.
    ''' </summary>
    Public Class DiemThi

#Region " Member Variables "
        ''' <summary>
        ''' Nothing in this class reads or sets this flag; it stays False until a caller sets it.
        ''' </summary>
        Private mEdited As Boolean = False
        ''' <summary>
        ''' Sitting number used as the lookup key by every list method. It starts at 0, so an item
        ''' that was never given a sitting matches a lookup for sitting 0.
        ''' </summary>
        Private mLan_thi As Integer = 0
        Private mDiem_thi As Double = 0
        Private mDiem_chu As String = ""
        Private mDiem_so As Double = 0
        Private mTBCMH As Double = 0
        Private mGhi_chu As String = ""
        Private mGhi_chu_khac As String = ""
        Private mHash_code As Integer = 0
        ''' <summary>
        ''' Kept as an Integer rather than a Boolean; Check_Locked tests only whether it is zero.
        ''' </summary>
        Private mLocked As Integer = 0
        ''' <summary>
        ''' Starts at 1, unlike the sitting number and the term, which start at 0.
        ''' </summary>
        Private mLan_hoc_thi As Integer = 1
        Private mHoc_ky_thi As Integer = 0
        Private mNam_hoc_thi As String = ""
        Private mUserName As String = ""
        ''' <summary>
        ''' The list is created empty in every instance and stores items as Object, so each read
        ''' casts them back to DiemThi.
        ''' </summary>
        Private mDiemThi As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region

        ''' <summary>
        ''' Duplicate sittings are accepted. Every lookup by sitting then returns the first one
        ''' added, so a later duplicate is never seen. Items must not be Nothing, because each
        ''' lookup reads Lan_thi on every item it passes.
        ''' </summary>
        Public Sub Add(ByVal obj As DiemThi)
            mDiemThi.Add(obj)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return mDiemThi.Count
            End Get
        End Property

        ''' <summary>
        ''' Valid indexes are 0 to Count - 1, and anything else makes the ArrayList throw. A -1 from
        ''' idx_diem_thi must be checked before it is used here. The setter replaces the item with
        ''' no check on its sitting.
        ''' </summary>
        Default Public Property Item(ByVal idx As Integer) As DiemThi
            Get
                Return CType(mDiemThi(idx), DiemThi)
            End Get
            Set(ByVal Value As DiemThi)
                mDiemThi(idx) = Value
            End Set
        End Property

        ''' <summary>
        ''' Index of the first theory exam result of that sitting, or -1 when there is none.
        ''' </summary>
        Public Function idx_diem_thi(ByVal Lan_thi As Integer) As Integer
            ' Linear scan in insertion order, returning at the first match.
            For i As Integer = 0 To mDiemThi.Count - 1
                If CType(mDiemThi(i), DiemThi).Lan_thi = Lan_thi Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Exam score of that sitting, or -1 when the sitting has no result.
        ''' </summary>
        Public Function Diem_thi_lan(ByVal Lan_thi As Integer) As Double
            ' The -1 sentinel keeps a real score of 0 apart from a missing sitting. For example,
            ' sitting 2 with score 0 returns 0, while an absent sitting 3 returns -1.
            For i As Integer = 0 To mDiemThi.Count - 1
                If CType(mDiemThi(i), DiemThi).Lan_thi = Lan_thi Then
                    Return CType(mDiemThi(i), DiemThi).Diem_thi
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Highest exam score over all sittings; -1 for an empty list.
        ''' </summary>
        Public Function Diem_thi_max() As Double
            ' Starting at -1 is what makes an empty list return -1. Because the test is >=, the
            ' last of several equal highest scores is taken; the value is the same either way. For
            ' example, 4.5, 7 and 7 give 7.
            Dim Diem_max As Double = -1
            For i As Integer = 0 To mDiemThi.Count - 1
                If CType(mDiemThi(i), DiemThi).Diem_thi >= Diem_max Then
                    Diem_max = CType(mDiemThi(i), DiemThi).Diem_thi
                End If
            Next
            Return Diem_max
        End Function
        ''' <summary>
        ''' Note symbol (K, K1, NC, P, B, ...) of that sitting, or "" when the sitting has no result.
        ''' </summary>
        Public Function Ghi_chu_thi_lan(ByVal Lan_thi As Integer) As String
            For i As Integer = 0 To mDiemThi.Count - 1
                If CType(mDiemThi(i), DiemThi).Lan_thi = Lan_thi Then
                    ' Trimming lets a padded note such as "K " still compare equal to "K" in
                    ' Cam_thi_ly_thuyet. The comparison there stays case-sensitive, so "k" does
                    ' not count as barred.
                    Return Trim(CType(mDiemThi(i), DiemThi).Ghi_chu)
                End If
            Next
            Return ""
        End Function
        ''' <summary>
        ''' A sitting is barred when its note is "K" (not eligible), or "K1" (not eligible for the
        ''' first sitting) on sitting 1.
        ''' </summary>
        Public Function Cam_thi_ly_thuyet(ByVal Lan_thi As Integer) As Boolean
            Dim Ghi_chu As String = Ghi_chu_thi_lan(Lan_thi)
            ' Both sides are evaluated because Or and And do not short-circuit; each side is only
            ' a string comparison. For example, note "K1" on sitting 2 gives False, "K" on sitting
            ' 3 gives True, and a missing sitting gives "" and so False.
            Return Ghi_chu = "K" Or (Ghi_chu = "K1" And Lan_thi = 1)
        End Function
        ''' <summary>
        ''' Any nonzero Locked counts as locked. A sitting with no result reports unlocked.
        ''' </summary>
        Public Function Check_Locked(ByVal Lan_thi As Integer) As Boolean
            For i As Integer = 0 To mDiemThi.Count - 1
                If CType(mDiemThi(i), DiemThi).Lan_thi = Lan_thi Then
                    ' Only the first item of that sitting decides the result, even if a later
                    ' duplicate is locked.
                    Return (CType(mDiemThi(i), DiemThi).Locked <> 0)
                End If
            Next
            Return False
        End Function

#Region " Properties "
        Public Property Edited() As Boolean
            Get
                Return mEdited
            End Get
            Set(ByVal Value As Boolean)
                mEdited = Value
            End Set
        End Property
        ''' <summary>
        ''' Changing this after the item has been added changes which sitting lookups find it under.
        ''' </summary>
        Public Property Lan_thi() As Integer
            Get
                Return mLan_thi
            End Get
            Set(ByVal Value As Integer)
                mLan_thi = Value
            End Set
        End Property
        ''' <summary>
        ''' Read by Diem_thi_lan and Diem_thi_max. A stored score of -1 cannot be told apart from
        ''' their "no result" value.
        ''' </summary>
        Public Property Diem_thi() As Double
            Get
                Return mDiem_thi
            End Get
            Set(ByVal Value As Double)
                mDiem_thi = Value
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
        Public Property TBCMH() As Double
            Get
                Return mTBCMH
            End Get
            Set(ByVal Value As Double)
                mTBCMH = Value
            End Set
        End Property
        ''' <summary>
        ''' Stored as given, untrimmed; only Ghi_chu_thi_lan trims it when reading.
        ''' </summary>
        Public Property Ghi_chu() As String
            Get
                Return mGhi_chu
            End Get
            Set(ByVal Value As String)
                mGhi_chu = Value
            End Set
        End Property
        Public Property Ghi_chu_khac() As String
            Get
                Return mGhi_chu_khac
            End Get
            Set(ByVal Value As String)
                mGhi_chu_khac = Value
            End Set
        End Property
        Public Property Hash_code() As Integer
            Get
                Return mHash_code
            End Get
            Set(ByVal Value As Integer)
                mHash_code = Value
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
        Public Property Lan_hoc_thi() As Integer
            Get
                Return mLan_hoc_thi
            End Get
            Set(ByVal Value As Integer)
                mLan_hoc_thi = Value
            End Set
        End Property
        Public Property Hoc_ky_thi() As Integer
            Get
                Return mHoc_ky_thi
            End Get
            Set(ByVal Value As Integer)
                mHoc_ky_thi = Value
            End Set
        End Property
        Public Property Nam_hoc_thi() As String
            Get
                Return mNam_hoc_thi
            End Get
            Set(ByVal Value As String)
                mNam_hoc_thi = Value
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
#End Region

    End Class
End Namespace
