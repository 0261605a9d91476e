' Stores one rating band (an ID, a label, an English label and a score range from Tu_diem to
' Den_diem) and also keeps an ordered list of such bands, filled with Add and read through the
' default indexer. The three lookups walk that list in insertion order and take the first band
' whose range holds the score. p and IDXepLoaiRenLuyen also copy fields of the matched band into
' the list object's own fields, so after a lookup its properties reflect the last match.
Namespace Entity
Public Class XepLoaiRenLuyen
#Region "property"
    Dim mID_xep_loai As Integer = 0
    Dim mXep_loai As String = ""
    Dim mXep_loai_en As String = ""
    Dim mTu_diem As Double = 0
    Dim mDen_diem As Double = 0
    ''' <summary>
    ''' Items are cast back to XepLoaiRenLuyen on every read, so only that type may be stored; Add
    ''' and the indexer setter accept nothing else.
    ''' </summary>
    Dim mXepLoaiRenLuyen As System.Collections.ArrayList = New System.Collections.ArrayList

#End Region

#Region "public method"
    Public Sub Add(ByVal xeploai As XepLoaiRenLuyen)
        mXepLoaiRenLuyen.Add(xeploai)
    End Sub

    Public Sub Remove(ByVal idx As Integer)
        ' RemoveAt shifts later bands down, so an index returned earlier by Tim_idx may no longer
        ' point at the same band; an out-of-range index throws ArgumentOutOfRangeException.
        mXepLoaiRenLuyen.RemoveAt(idx)
    End Sub
    ''' <summary>
    ''' Returns the position as a string, "-1" when no band matches or the list is empty.
    ''' </summary>
    Public Function Tim_idx(ByVal Tong_diem As Double) As String

        For i As Integer = 0 To mXepLoaiRenLuyen.Count - 1
            ' The range is half-open: for a band from 5 to 7, a score of 5 matches and 7 does not,
            ' so adjacent bands 5–7 and 7–9 never both claim 7; overlapping bands resolve to the
            ' one added first.
            If (CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Tu_diem <= Tong_diem And CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Den_diem > Tong_diem) Then
                Return CStr(i)
            End If
        Next
        Return CStr(-1)
    End Function
    ''' <summary>
    ''' Returns the matched label, or an empty string with the stored fields left unchanged when
    ''' nothing matches.
    ''' </summary>
    Public Function p(ByVal Tong_diem As Double) As String

        For i As Integer = 0 To mXepLoaiRenLuyen.Count - 1
            If (CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Tu_diem <= Tong_diem And CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Den_diem > Tong_diem) Then
                mID_xep_loai = CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).ID_xep_loai
                mXep_loai_en = CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Xep_loai_en
                Return CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Xep_loai
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Returns the matched ID as a string, or "0" when nothing matches, so a band whose ID is 0
    ''' reads the same as no match.
    ''' </summary>
    Public Function IDXepLoaiRenLuyen(ByVal Tong_diem As Double) As String

        For i As Integer = 0 To mXepLoaiRenLuyen.Count - 1
            If (CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Tu_diem <= Tong_diem And CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Den_diem > Tong_diem) Then
                mXep_loai = CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Xep_loai
                mXep_loai_en = CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).Xep_loai_en
                Return CStr(CType(mXepLoaiRenLuyen(i), XepLoaiRenLuyen).ID_xep_loai)
            End If
        Next
        Return CStr(0)
    End Function

    ''' <summary>
    ''' Lets a list object be read as list(i); Get casts the stored element and throws on an index
    ''' outside the list.
    ''' </summary>
    Default Public Property [XepLoaiRenLuyenChiTiet](ByVal idx As Integer) As XepLoaiRenLuyen
        Get
            Return CType(mXepLoaiRenLuyen(idx), XepLoaiRenLuyen)
        End Get
        Set(ByVal Value As XepLoaiRenLuyen)
            mXepLoaiRenLuyen(idx) = Value
        End Set
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Return mXepLoaiRenLuyen.Count
        End Get
    End Property

    Public Property ID_xep_loai() As Integer
        Get
            Return mID_xep_loai
        End Get
        Set(ByVal Value As Integer)
            mID_xep_loai = Value
        End Set
    End Property
    Public Property Xep_loai() As String
        Get
            Return mXep_loai
        End Get
        Set(ByVal Value As String)
            mXep_loai = Value
        End Set
    End Property
    Public Property Xep_loai_en() As String
        Get
            Return mXep_loai_en
        End Get
        Set(ByVal Value As String)
            mXep_loai_en = Value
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
#End Region
End Class
End Namespace
