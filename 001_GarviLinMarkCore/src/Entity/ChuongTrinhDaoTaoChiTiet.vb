Namespace Entity
    ''' <summary>
    ''' One course of a training programme (credits, term, course kind flags) that is also the list of
    ''' the programme's courses.
    ''' </summary>
    Public Class ChuongTrinhDaoTaoChiTiet

#Region " Member Variables "
        ''' <summary>
        ''' Every field starts at 0, "" or False, so an item read before its setters run gives those
        ''' values rather than Nothing.
        ''' </summary>
        Private mSTT_mon As Integer = 0
        Private mID_dt As Integer = 0
        Private mID_mon As Integer = 0
        Private mKy_hieu As String = ""
        Private mTen_mon As String = ""
        ''' <summary>
        ''' Kept as a Double and compared with exact equality in Tim_idx, so a credit count that
        ''' comes out of arithmetic may not match a stored value that looks the same.
        ''' </summary>
        Private mSo_hoc_trinh As Double = 0
        Private mKy_thu As Integer = 0
        ''' <summary>
        ''' The course-kind flags below all default to False; nothing in the class sets one from
        ''' another, so each must be set on its own.
        ''' </summary>
        Private mKhong_tinh_TBCHT As Boolean = False
        Private mMon_thuc_hanh As Boolean = False
        Private mMon_ly_thuyet_thuc_hanh As Boolean = False
        Private mMon_tot_nghiep As Boolean = False
        Private mMon_dk_tn As Boolean = False
        Private mMon_khoa_luan As Boolean = False
        Private mTu_chon As Boolean = False
        ''' <summary>
        ''' The list is created with every instance, so each course item also carries an empty list
        ''' of its own; only the instance used as the container fills it. The ArrayList is untyped,
        ''' so Item casts each element back on the way out.
        ''' </summary>
        Private mChuongTrinhDaoTaoChiTiet As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region

        ''' <summary>
        ''' Appends without any duplicate check, so the same course can be held twice; Tim_idx then
        ''' finds only the first copy.
        ''' </summary>
        Public Sub Add(ByVal obj As ChuongTrinhDaoTaoChiTiet)
            mChuongTrinhDaoTaoChiTiet.Add(obj)
        End Sub

        ''' <summary>
        ''' Counts the items held in the list and does not count the instance itself.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return mChuongTrinhDaoTaoChiTiet.Count
            End Get
        End Property

        ''' <summary>
        ''' The index must lie between 0 and Count - 1; outside that range the ArrayList throws. The
        ''' setter replaces an existing item and cannot append one.
        ''' </summary>
        Default Public Property Item(ByVal idx As Integer) As ChuongTrinhDaoTaoChiTiet
            Get
                ' Add and the setter only take ChuongTrinhDaoTaoChiTiet, so this cast holds. An
                ' item set to Nothing comes back as Nothing.
                Return CType(mChuongTrinhDaoTaoChiTiet(idx), ChuongTrinhDaoTaoChiTiet)
            End Get
            Set(ByVal Value As ChuongTrinhDaoTaoChiTiet)
                mChuongTrinhDaoTaoChiTiet(idx) = Value
            End Set
        End Property

        ''' <summary>
        ''' Index of the course with that ID and credit count, or -1 when the list does not hold it.
        ''' </summary>
        Public Function Tim_idx(ByVal ID_mon As Integer, ByVal So_hoc_trinh As Double) As Integer
            ' Scans in insertion order and returns at the first match, so its cost grows with the
            ' length of the list.
            For i As Integer = 0 To mChuongTrinhDaoTaoChiTiet.Count - 1
                ' A course must match on both ID and credit count. With items (ID_mon 12, 3
                ' credits) and (12, 2), Tim_idx(12, 2) returns 1 and Tim_idx(12, 4) returns -1.
                If CType(mChuongTrinhDaoTaoChiTiet(i), ChuongTrinhDaoTaoChiTiet).ID_mon = ID_mon And _
                   CType(mChuongTrinhDaoTaoChiTiet(i), ChuongTrinhDaoTaoChiTiet).So_hoc_trinh = So_hoc_trinh Then Return i
            Next
            ' Reached when nothing matches, which includes an empty list.
            Return -1
        End Function

#Region " Properties "
        ''' <summary>
        ''' The setters below store the value as given, with no range check, and none of them
        ''' touches the list.
        ''' </summary>
        Public Property STT_mon() As Integer
            Get
                Return mSTT_mon
            End Get
            Set(ByVal Value As Integer)
                mSTT_mon = Value
            End Set
        End Property
        Public Property ID_dt() As Integer
            Get
                Return mID_dt
            End Get
            Set(ByVal Value As Integer)
                mID_dt = Value
            End Set
        End Property
        Public Property ID_mon() As Integer
            Get
                Return mID_mon
            End Get
            Set(ByVal Value As Integer)
                mID_mon = Value
            End Set
        End Property
        Public Property Ky_hieu() As String
            Get
                Return mKy_hieu
            End Get
            Set(ByVal Value As String)
                mKy_hieu = Value
            End Set
        End Property
        Public Property Ten_mon() As String
            Get
                Return mTen_mon
            End Get
            Set(ByVal Value As String)
                mTen_mon = Value
            End Set
        End Property
        Public Property So_hoc_trinh() As Double
            Get
                Return mSo_hoc_trinh
            End Get
            Set(ByVal Value As Double)
                mSo_hoc_trinh = Value
            End Set
        End Property
        Public Property Ky_thu() As Integer
            Get
                Return mKy_thu
            End Get
            Set(ByVal Value As Integer)
                mKy_thu = Value
            End Set
        End Property
        Public Property Khong_tinh_TBCHT() As Boolean
            Get
                Return mKhong_tinh_TBCHT
            End Get
            Set(ByVal Value As Boolean)
                mKhong_tinh_TBCHT = Value
            End Set
        End Property
        Public Property Mon_thuc_hanh() As Boolean
            Get
                Return mMon_thuc_hanh
            End Get
            Set(ByVal Value As Boolean)
                mMon_thuc_hanh = Value
            End Set
        End Property
        Public Property Mon_ly_thuyet_thuc_hanh() As Boolean
            Get
                Return mMon_ly_thuyet_thuc_hanh
            End Get
            Set(ByVal Value As Boolean)
                mMon_ly_thuyet_thuc_hanh = Value
            End Set
        End Property
        Public Property Mon_tot_nghiep() As Boolean
            Get
                Return mMon_tot_nghiep
            End Get
            Set(ByVal Value As Boolean)
                mMon_tot_nghiep = Value
            End Set
        End Property
        Public Property Mon_dk_tn() As Boolean
            Get
                Return mMon_dk_tn
            End Get
            Set(ByVal Value As Boolean)
                mMon_dk_tn = Value
            End Set
        End Property
        Public Property Mon_khoa_luan() As Boolean
            Get
                Return mMon_khoa_luan
            End Get
            Set(ByVal Value As Boolean)
                mMon_khoa_luan = Value
            End Set
        End Property
        Public Property Tu_chon() As Boolean
            Get
                Return mTu_chon
            End Get
            Set(ByVal Value As Boolean)
                mTu_chon = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
