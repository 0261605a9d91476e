Namespace Entity
    ''' <summary>
    ''' One attendance record of a course mark (absent lessons, missing practical work, a barred
    ''' sitting) that is also the list of such records. The list methods read only the list.
    ''' </summary>
    Public Class DiemDanh

#Region " Member Variables "
        ''' <summary>
        ''' Only its setter changes this flag. Setting the other properties does not mark the record
        ''' as edited.
        ''' </summary>
        Private mEdited As Boolean = False
        ''' <summary>
        ''' Starts at 1, not 0, so a new record counts as the first study attempt. Tim_idx(1, ...)
        ''' can therefore match records whose attempt was never set.
        ''' </summary>
        Private mLan_hoc_dd As Integer = 1
        Private mHoc_ky_dd As Integer = 0
        Private mNam_hoc_dd As String = ""
        Private mSo_tiet_nghi As Double = 0
        Private mSo_tiet_nghi_TH As Double = 0
        ''' <summary>
        ''' A Byte holds 0 to 255, so a caller must convert to a value in that range before setting
        ''' it.
        ''' </summary>
        Private mThieu_bai_thuc_hanh As Byte = 0
        Private mKhong_thi_lan As Boolean = False
        Private mGhi_chu As String = ""
        ''' <summary>
        ''' An Integer rather than a Boolean, and stored as given.
        ''' </summary>
        Private mLocked_dd As Integer = 0
        Private mHash_code As Integer = 0
        Private mUserName As String = ""
        ''' <summary>
        ''' Created with every instance; only the instance used as the container fills it, and Item
        ''' casts its untyped elements back.
        ''' </summary>
        Private mDiemDanh As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region

        ''' <summary>
        ''' Adds with no duplicate check, so two records for the same attempt, term and year can
        ''' coexist; Tim_idx then returns the first.
        ''' </summary>
        Public Sub Add(ByVal obj As DiemDanh)
            mDiemDanh.Add(obj)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return mDiemDanh.Count
            End Get
        End Property

        ''' <summary>
        ''' The index must lie in 0 to Count - 1, or the ArrayList throws. The setter only replaces
        ''' an item and cannot append.
        ''' </summary>
        Default Public Property Item(ByVal idx As Integer) As DiemDanh
            Get
                Return CType(mDiemDanh(idx), DiemDanh)
            End Get
            Set(ByVal Value As DiemDanh)
                mDiemDanh(idx) = Value
            End Set
        End Property

        ''' <summary>
        ''' Index of the first record of that study attempt, term and year, or -1 when none matches.
        ''' </summary>
        Public Function Tim_idx(ByVal Lan_hoc_dd As Integer, _
                                 ByVal Hoc_ky_dd As Integer, _
                                 ByVal Nam_hoc_dd As String) As Integer
            ' Walks the list in insertion order and stops at the first record whose three keys all
            ' match.
            Dim i As Integer
            For i = 0 To mDiemDanh.Count - 1
                ' All three keys must be equal. The year uses Visual Basic string equality, where
                ' Nothing equals "" and a trailing space makes two strings differ. With records
                ' for attempts 1 and 2 of the same term and year, asking for attempt 2 returns 1
                ' and attempt 3 returns -1.
                If CType(mDiemDanh(i), DiemDanh).Lan_hoc_dd = Lan_hoc_dd And _
                   CType(mDiemDanh(i), DiemDanh).Hoc_ky_dd = Hoc_ky_dd And _
                   CType(mDiemDanh(i), DiemDanh).Nam_hoc_dd = Nam_hoc_dd Then Return i
            Next
            ' Returned when no record matches, including when the list is empty.
            Return -1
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
        Public Property Lan_hoc_dd() As Integer
            Get
                Return mLan_hoc_dd
            End Get
            Set(ByVal Value As Integer)
                mLan_hoc_dd = Value
            End Set
        End Property
        Public Property Hoc_ky_dd() As Integer
            Get
                Return mHoc_ky_dd
            End Get
            Set(ByVal Value As Integer)
                mHoc_ky_dd = Value
            End Set
        End Property
        Public Property Nam_hoc_dd() As String
            Get
                Return mNam_hoc_dd
            End Get
            Set(ByVal Value As String)
                mNam_hoc_dd = Value
            End Set
        End Property
        Public Property So_tiet_nghi() As Double
            Get
                Return mSo_tiet_nghi
            End Get
            Set(ByVal Value As Double)
                mSo_tiet_nghi = Value
            End Set
        End Property
        Public Property So_tiet_nghi_TH() As Double
            Get
                Return mSo_tiet_nghi_TH
            End Get
            Set(ByVal Value As Double)
                mSo_tiet_nghi_TH = Value
            End Set
        End Property
        Public Property Thieu_bai_thuc_hanh() As Byte
            Get
                Return mThieu_bai_thuc_hanh
            End Get
            Set(ByVal Value As Byte)
                mThieu_bai_thuc_hanh = Value
            End Set
        End Property
        Public Property Khong_thi_lan() As Boolean
            Get
                Return mKhong_thi_lan
            End Get
            Set(ByVal Value As Boolean)
                mKhong_thi_lan = Value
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
        Public Property Locked_dd() As Integer
            Get
                Return mLocked_dd
            End Get
            Set(ByVal Value As Integer)
                mLocked_dd = Value
            End Set
        End Property
        ''' <summary>
        ''' A plain stored value: the class computes nothing from the other fields into it.
        ''' </summary>
        Public Property Hash_code() As Integer
            Get
                Return mHash_code
            End Get
            Set(ByVal Value As Integer)
                mHash_code = Value
            End Set
        End Property
        ''' <summary>
        ''' Like every setter here, it stores the value without checking it.
        ''' </summary>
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
