' Models academic grade bands. Each object can be a single band, with a code, a name, an English
' name and a score range. It can also be a container that holds an ordered list of such bands.
' Lookup methods scan that list in order and take the first band whose lower bound is less than or
' equal to the score and whose upper bound is greater than it. The demotion variants replace an XS
' or GI match with the entry that follows it in the list, so list order matters. Another method
' reports how many rows of a DataTable fall into each band, and what percentage that is.
Namespace Entity
    Public Class XepLoaiHocTap

        Private mID_xep_loai As Integer = 0
        Private mMa_xep_loai As String = ""
        Private mXep_loai As String = ""
        Private mXep_loai_en As String = ""
        ''' <summary>
        ''' Lower bound of the band, inclusive. With Tu_diem 8.0 and Den_diem 9.0, a score of 8.0
        ''' matches this band.
        ''' </summary>
        Private mTu_diem As Double = 0

        ''' <summary>
        ''' Upper bound of the band, exclusive. With the same band, a score of 9.0 does not match,
        ''' so it can fall into the next band.
        ''' </summary>
        Private mDen_diem As Double = 0

        Private mGhi_chu As String = ""

        ''' <summary>
        ''' Bands held when this object acts as a container. If ranges overlap, the earliest entry
        ''' wins. Demotion always moves to index i + 1.
        ''' </summary>
        Private mXepLoaiHocTap As ArrayList = New ArrayList

        Public Sub Add(ByVal xeploai As XepLoaiHocTap)
            mXepLoaiHocTap.Add(xeploai)
        End Sub
        Public Sub Remove(ByVal idx As Integer)
            mXepLoaiHocTap.RemoveAt(idx)
        End Sub

        ''' <summary>
        ''' Returns the matching band's position as a string, or "-1" when no range contains the
        ''' score.
        ''' </summary>
        Public Function Tim_idx(ByVal TBCHT As Double) As String
            Dim i As Integer = 0
            For i = 0 To mXepLoaiHocTap.Count - 1
                If (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Tu_diem <= TBCHT And (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Den_diem > TBCHT Then
                    Return CStr(i)
                End If
            Next
            Return "-1"
        End Function

        ''' <summary>
        ''' Returns the matched band's code, or an empty string when nothing matches.
        ''' </summary>
        Public Function MaXepLoaiHocTap(ByVal TBCHT As Double) As String
            Dim i As Integer = 0
            For i = 0 To mXepLoaiHocTap.Count - 1
                If (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Tu_diem <= TBCHT And (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Den_diem > TBCHT Then
                    Return (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Ma_xep_loai
                End If
            Next
            Return ""
        End Function
        'UPDATE 80123(Ha bac xep loai)
        Public Function XepLoaiHocTapThang4(ByVal TBCHT As Double) As XepLoaiHocTap
            ' When no band matches, the caller gets this fresh, empty instance (ID 0, empty code)
            ' rather than Nothing.
            Dim objNew As New XepLoaiHocTap
            Dim i As Integer = 0
            For i = 0 To mXepLoaiHocTap.Count - 1
                If (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Tu_diem <= TBCHT And (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Den_diem > TBCHT Then
                    objNew = CType(mXepLoaiHocTap(i), XepLoaiHocTap)
                    Exit For
                End If
            Next
            Return objNew
        End Function
        ''' <summary>
        ''' Locates the entry whose ID equals the argument's ID and returns the entry after it. If
        ''' the match is the last entry, or no ID matches, the argument itself comes back unchanged.
        ''' </summary>
        Public Function HaBacXepLoaiThang4(ByVal objXepHang As XepLoaiHocTap) As XepLoaiHocTap
            Dim i As Integer = 0
            For i = 0 To mXepLoaiHocTap.Count - 1
                ' Matching is by ID, so the argument may be a different instance from the one
                ' stored in the list.
                If (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).ID_xep_loai = objXepHang.ID_xep_loai Then
                    If i < mXepLoaiHocTap.Count - 1 Then
                        Return (CType(mXepLoaiHocTap(i + 1), XepLoaiHocTap))
                    End If
                End If
            Next
            Return objXepHang
        End Function
        ''' <summary>
        ''' Returns the matched band's name. As a side effect it copies that band's English name
        ''' into this container's own mXep_loai_en, so Xep_loai_en on the container reflects the
        ''' last successful lookup. On no match that field keeps its previous value.
        ''' </summary>
        Public Function m(ByVal TBCHT As Double) As String
            Dim i As Integer = 0
            For i = 0 To mXepLoaiHocTap.Count - 1
                If (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Tu_diem <= TBCHT And (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Den_diem > TBCHT Then
                    mXep_loai_en = (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Xep_loai_en
                    Return (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Xep_loai
                End If
            Next
            Return ""
        End Function
        ''' <summary>
        ''' Returns the matched band's ID as a string, or "0" when no range contains the score.
        ''' </summary>
        Public Function IDXepLoaiHocTap(ByVal TBCHT As Double) As String
            Dim i As Integer = 0
            For i = 0 To mXepLoaiHocTap.Count - 1
                If (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Tu_diem <= TBCHT And (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Den_diem > TBCHT Then
                    Return CStr((CType(mXepLoaiHocTap(i), XepLoaiHocTap)).ID_xep_loai)
                End If
            Next
            Return CStr(0)
        End Function
        'UPDATE 80123(Ha bac xep loai)
        Public Function XepLoaiHocTapHaBac(ByVal TBCHT As Double, ByVal Ha_XepLoai As Boolean) As String
            ' When Ha_XepLoai is True and the matched band's code is XS or GI (compared
            ' upper-cased), it returns the name at the next index instead. Example: a score in the
            ' XS band at index 0 with the flag set returns the name at index 1. With the flag
            ' False it behaves like the plain name lookup.
            Dim i As Integer = 0

            For i = 0 To mXepLoaiHocTap.Count - 1

                If (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Tu_diem <= TBCHT And (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Den_diem > TBCHT Then
                    If Ha_XepLoai And ((CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Ma_xep_loai.ToUpper = "XS" Or (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Ma_xep_loai.ToUpper = "GI") Then
                        Return (CType(mXepLoaiHocTap(i + 1), XepLoaiHocTap)).Xep_loai
                    Else
                        Return (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Xep_loai
                    End If
                End If
            Next
            Return ""
        End Function
        ''' <summary>
        ''' Same demotion rule as XepLoaiHocTapHaBac, but it returns the band code, or an empty
        ''' string on no match.
        ''' </summary>
        Public Function Ma_XepLoaiHocTapHaBac(ByVal TBCHT As Double, ByVal Ha_XepLoai As Boolean) As String
            Dim i As Integer = 0

            For i = 0 To mXepLoaiHocTap.Count - 1

                If (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Tu_diem <= TBCHT And (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Den_diem > TBCHT Then
                    If Ha_XepLoai And ((CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Ma_xep_loai.ToUpper = "XS" Or (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Ma_xep_loai.ToUpper = "GI") Then
                        Return (CType(mXepLoaiHocTap(i + 1), XepLoaiHocTap)).Ma_xep_loai
                    Else
                        Return (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Ma_xep_loai
                    End If
                End If
            Next
            Return ""
        End Function

        ''' <summary>
        ''' ID của xếp loại Hạ bậc rồi
        ''' </summary>
        Public Function IDXepLoaiHocTapHaBac(ByVal TBCHT As Double, ByVal Ha_XepLoai As Boolean) As String
            ' Same demotion rule again, returning the ID as a string. Gives "0" when no band
            ' matches.
            Dim i As Integer = 0

            For i = 0 To mXepLoaiHocTap.Count - 1

                If (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Tu_diem <= TBCHT And (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Den_diem > TBCHT Then
                    If Ha_XepLoai And ((CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Ma_xep_loai.ToUpper = "XS" Or (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Ma_xep_loai.ToUpper = "GI") Then
                        Return CStr((CType(mXepLoaiHocTap(i + 1), XepLoaiHocTap)).ID_xep_loai)
                    Else
                        Return CStr((CType(mXepLoaiHocTap(i), XepLoaiHocTap)).ID_xep_loai)
                    End If
                End If
            Next
            Return CStr(0)
        End Function

        ''' <summary>
        ''' For each band in list order, this filters the table's DefaultView on ID_xep_loai and
        ''' appends "name: count sv  pct %". The percentage is against all rows. Example: 10 of 40
        ''' rows match, giving 25 %. The view stays filtered to the last band afterwards.
        ''' </summary>
        Public Function PhantramXepLoaiHocTap(ByVal dt As DataTable) As String
            Dim i As Integer = 0
            Dim mstring As String = ""
            For i = 0 To mXepLoaiHocTap.Count - 1
                dt.DefaultView.RowFilter = "1=1"
                ' Reads the band's private ID field directly, which is allowed because the item is
                ' the same class.
                dt.DefaultView.RowFilter = "ID_xep_loai=" & CStr((CType(mXepLoaiHocTap(i), XepLoaiHocTap)).mID_xep_loai)
                ' Only the first band's piece gets the leading label. Every later piece is joined
                ' with a semicolon and spaces.
                If mstring.Trim = "" Then
                    mstring = "Kết quả PL HT: " + (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Xep_loai + ": " + CStr(dt.DefaultView.Count) + " sv  " + CStr(Math.Round(dt.DefaultView.Count / dt.Rows.Count * 100, 2)) + " %"
                Else
                    mstring = mstring + ";    " + (CType(mXepLoaiHocTap(i), XepLoaiHocTap)).Xep_loai + ": " + CStr(dt.DefaultView.Count) + " sv  " + CStr(Math.Round(dt.DefaultView.Count / dt.Rows.Count * 100, 2)) + " %"
                End If
            Next i
            Return mstring
        End Function
        Public ReadOnly Property Count() As Integer
            Get
                Return mXepLoaiHocTap.Count
            End Get

        End Property
        ''' <summary>
        ''' Indexer over the held list. The index is a zero-based position, not a band ID.
        ''' </summary>
        Default Public Property XepLoaiHocTapChiTiet(ByVal idx As Integer) As XepLoaiHocTap
            Get
                Return (CType(mXepLoaiHocTap(idx), XepLoaiHocTap))
            End Get
            Set(ByVal Value As XepLoaiHocTap)
                mXepLoaiHocTap(idx) = Value
            End Set
        End Property
        Public Property ID_xep_loai() As Integer
            Get
                Return mID_xep_loai
            End Get
            Set(ByVal Value As Integer)
                mID_xep_loai = Value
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
        Public Property Xep_loai() As String
            Get
                Return (mXep_loai)
            End Get
            Set(ByVal Value As String)
                mXep_loai = Value
            End Set
        End Property
        Public Property Xep_loai_en() As String
            Get
                Return (mXep_loai_en)
            End Get
            Set(ByVal Value As String)
                mXep_loai_en = Value
            End Set
        End Property
        Public Property Tu_diem() As Double
            Get
                Return (mTu_diem)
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

        Public Property Ghi_chu() As String
            Get
                Return mGhi_chu
            End Get
            Set(ByVal Value As String)
                mGhi_chu = Value
            End Set
        End Property
        ''' <summary>
        ''' True when the code is XS or GI, or when the name upper-cases to one of the two listed
        ''' Vietnamese names. This checks names as well as codes, whereas the HaBac lookups test the
        ''' code only.
        ''' </summary>
        Public ReadOnly Property Xep_loai_co_ha_bac() As Boolean
            Get
                If Ma_xep_loai.ToUpper = "XS" Or Ma_xep_loai.ToUpper = "GI" Or Xep_loai.ToUpper = "XUẤT SẮC" Or Xep_loai.ToUpper = "GIỎI" Then
                    Return True
                Else
                    Return False
                End If
            End Get

        End Property

    End Class
End Namespace
