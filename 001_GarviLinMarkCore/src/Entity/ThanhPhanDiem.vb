Namespace Entity
    ''' <summary>
    ''' One mark component of a course (symbol, weight, group, practical or attendance component,
    ''' chosen or not) that is also the list of the course's components.
    ''' </summary>
    Public Class ThanhPhanDiem

#Region " Member Variables "
        ''' <summary>
        ''' Nothing in this class reads or sets this flag; it stays False until a caller sets it.
        ''' </summary>
        Private mEdited As Boolean = False
        Private mSTT As Integer = 0
        ''' <summary>
        ''' Key searched by Tim_idx. It defaults to 0, so a component that was never given an ID
        ''' matches a search for 0.
        ''' </summary>
        Private mID_thanh_phan As Integer = 0
        Private mKy_hieu As String = ""
        Private mTen_thanh_phan As String = ""
        ''' <summary>
        ''' Stored as given; nothing here checks that it is non-negative or that the weights of a
        ''' course add up to any total.
        ''' </summary>
        Private mTy_le As Double = 0
        ''' <summary>
        ''' These three flags are independent; nothing here stops a component from being marked
        ''' practical and attendance at once.
        ''' </summary>
        Private mThuc_hanh As Boolean = False
        Private mChecked As Boolean = False
        Private mChuyen_can As Boolean = False
        ''' <summary>
        ''' The group number, group symbol and group weight are copied onto each component. Nothing
        ''' here keeps them consistent across components that share a group.
        ''' </summary>
        Private mNhom_thanh_phan As Integer = 0
        Private mKy_hieu_nhom As String = ""
        Private mTy_le_nhom As Double = 0
        Private mId_he As Integer = 0
        ''' <summary>
        ''' Created empty in every instance and holds items as Object, so each read casts them back.
        ''' </summary>
        Private mThanhPhanDiem As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region

        ''' <summary>
        ''' No check for a repeated ID. Tim_idx then finds only the first component with that ID.
        ''' </summary>
        Public Sub Add(ByVal obj As ThanhPhanDiem)
            mThanhPhanDiem.Add(obj)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return mThanhPhanDiem.Count
            End Get
        End Property

        ''' <summary>
        ''' Valid indexes are 0 to Count - 1, and anything else makes the ArrayList throw. A -1 from
        ''' Tim_idx must be checked before it is used here.
        ''' </summary>
        Default Public Property Item(ByVal idx As Integer) As ThanhPhanDiem
            Get
                Return CType(mThanhPhanDiem(idx), ThanhPhanDiem)
            End Get
            Set(ByVal Value As ThanhPhanDiem)
                mThanhPhanDiem(idx) = Value
            End Set
        End Property

        ''' <summary>
        ''' Index of the component with that ID, or -1 when the list does not hold it.
        ''' </summary>
        Public Function Tim_idx(ByVal ID_thanh_phan As Integer) As Integer
            ' Linear scan in insertion order. A Nothing item in the list would throw here when its
            ' ID is read.
            For i As Integer = 0 To mThanhPhanDiem.Count - 1
                If CType(mThanhPhanDiem(i), ThanhPhanDiem).ID_thanh_phan = ID_thanh_phan Then Return i
            Next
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
        ''' <summary>
        ''' Nothing here sorts by this number; the list keeps the order in which items were added.
        ''' </summary>
        Public Property STT() As Integer
            Get
                Return mSTT
            End Get
            Set(ByVal Value As Integer)
                mSTT = Value
            End Set
        End Property
        Public Property ID_thanh_phan() As Integer
            Get
                Return mID_thanh_phan
            End Get
            Set(ByVal Value As Integer)
                mID_thanh_phan = Value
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
        Public Property Ten_thanh_phan() As String
            Get
                Return mTen_thanh_phan
            End Get
            Set(ByVal Value As String)
                mTen_thanh_phan = Value
            End Set
        End Property
        Public Property Ty_le() As Double
            Get
                Return mTy_le
            End Get
            Set(ByVal Value As Double)
                mTy_le = Value
            End Set
        End Property
        Public Property Thuc_hanh() As Boolean
            Get
                Return mThuc_hanh
            End Get
            Set(ByVal Value As Boolean)
                mThuc_hanh = Value
            End Set
        End Property
        ''' <summary>
        ''' Only stored here; no list method filters on it.
        ''' </summary>
        Public Property Checked() As Boolean
            Get
                Return mChecked
            End Get
            Set(ByVal Value As Boolean)
                mChecked = Value
            End Set
        End Property
        Public Property Chuyen_can() As Boolean
            Get
                Return mChuyen_can
            End Get
            Set(ByVal Value As Boolean)
                mChuyen_can = Value
            End Set
        End Property
        Public Property Nhom_thanh_phan() As Integer
            Get
                Return mNhom_thanh_phan
            End Get
            Set(ByVal Value As Integer)
                mNhom_thanh_phan = Value
            End Set
        End Property
        Public Property Ky_hieu_nhom() As String
            Get
                Return mKy_hieu_nhom
            End Get
            Set(ByVal Value As String)
                mKy_hieu_nhom = Value
            End Set
        End Property
        Public Property Ty_le_nhom() As Double
            Get
                Return mTy_le_nhom
            End Get
            Set(ByVal Value As Double)
                mTy_le_nhom = Value
            End Set
        End Property
        Public Property Id_he() As Integer
            Get
                Return mId_he
            End Get
            Set(ByVal Value As Integer)
                mId_he = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
