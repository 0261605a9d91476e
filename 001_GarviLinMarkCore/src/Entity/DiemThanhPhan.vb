' Holds one record of fields with get/set accessors and also acts as a container of further
' DiemThanhPhan records in a private ArrayList, filled with Add and read through the default
' indexer v. Lookups scan the children in list order. Tim_idx and Check_Locked match on the pair
' ID_thanh_phan and Lan_kiem_tra, while Diem_max, Diem_max0 and Check_Locked_Max match on
' ID_thanh_phan alone. Every search covers only the direct children, never nested lists, and the
' container's own fields play no part in them.
Imports GarviLin.MarkCore.Entity.Generic
Imports GarviLin.MarkCore.Entity
Imports System

Namespace Entity
Public Class DiemThanhPhan
    ''' <summary>
    ''' Only stored: no method here sets or reads it, so it stays False until a caller assigns it.
    ''' </summary>
    Private mEdited As Boolean = False
    ''' <summary>
    ''' Has no initializer, so it starts at the language default of 0 like the other integer fields.
    ''' </summary>
    Private mID_diem_tp As Integer
    Private mID_thanh_phan As Integer = 0
    Private mDiem As Double = 0
    Private mLy_do As String = ""
    Private mTy_le As Double = 0
    ''' <summary>
    ''' A plain stored integer with no connection to GetHashCode; it is not computed from the other
    ''' fields.
    ''' </summary>
    Private mHash_code As Integer = 0
    ''' <summary>
    ''' Kept as an Integer but read as a flag. Check_Locked and Check_Locked_Max treat any nonzero
    ''' value, not just 1, as locked.
    ''' </summary>
    Private mLocked As Integer = 0
    Private mNhom_thanh_phan As Integer = 0
    Private mTy_le_nhom As Double = 0
    Private mDiemThanhPhan As System.Collections.ArrayList = New System.Collections.ArrayList
    Private mUserName As String = ""
    Private mNam_hoc_TP As String = ""
    Private mHoc_ky_TP As Integer = 0
    Private mLan_hoc_TP As Integer = 0
    Private mLan_kiem_tra As Integer = 0
    Public Sub Add(ByVal dTP As DiemThanhPhan)
        mDiemThanhPhan.Add(dTP)
    End Sub

    Public Sub Remove(ByVal idx As Integer)
        mDiemThanhPhan.RemoveAt(idx)
    End Sub

    ''' <summary>
    ''' Returns the index of the first child matching both ID_thanh_phan and Lan_kiem_tra, or -1 if
    ''' there is none. The index goes stale once a Remove shifts later children down.
    ''' </summary>
    Public Function Tim_idx(ByVal ID_thanh_phan As Integer, _
                            ByVal Lan_kiem_tra As Integer) As Integer
        Dim i As Integer
        For i = 0 To mDiemThanhPhan.Count - 1
            If CType(mDiemThanhPhan(i), DiemThanhPhan).ID_thanh_phan = ID_thanh_phan And _
               CType(mDiemThanhPhan(i), DiemThanhPhan).Lan_kiem_tra = Lan_kiem_tra Then Return i
        Next
        Return -1
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return mDiemThanhPhan.Count
        End Get
    End Property

    Default Public Property v(ByVal idx As Integer) As DiemThanhPhan
        Get
            Return CType(mDiemThanhPhan(idx), DiemThanhPhan)
        End Get
        Set(ByVal value As DiemThanhPhan)
            mDiemThanhPhan(idx) = value
        End Set
    End Property

    ''' <summary>
    ''' Highest Diem among children with the given ID_thanh_phan, starting from -1, so the result
    ''' never drops below -1. Children with Diem 3 and 7 give 7, a lone child with Diem 0 gives 0,
    ''' and no matching child gives -1.
    ''' </summary>
    Public Function Diem_max(ByVal ID_thanh_phan As Integer) As Double
        Dim dm As Double = -1
        Dim i As Integer

        For i = 0 To mDiemThanhPhan.Count - 1
            If CType(mDiemThanhPhan(i), DiemThanhPhan).ID_thanh_phan = ID_thanh_phan Then
                If dm < CType(mDiemThanhPhan(i), DiemThanhPhan).Diem Then
                    dm = CType(mDiemThanhPhan(i), DiemThanhPhan).Diem
                End If
            End If
        Next
        Return dm
    End Function

    ''' <summary>
    ''' Same scan as Diem_max, but the floor is 0 instead of -1. A lone matching child with Diem -2
    ''' gives 0 here and -1 from Diem_max. With no match this returns 0, so it cannot tell an absent
    ''' component from a zero score.
    ''' </summary>
    Public Function Diem_max0(ByVal ID_thanh_phan As Integer) As Double
        Dim dm As Double = 0
        Dim i As Integer

        For i = 0 To mDiemThanhPhan.Count - 1
            If CType(mDiemThanhPhan(i), DiemThanhPhan).ID_thanh_phan = ID_thanh_phan Then
                If dm < CType(mDiemThanhPhan(i), DiemThanhPhan).Diem Then
                    dm = CType(mDiemThanhPhan(i), DiemThanhPhan).Diem
                End If
            End If
        Next
        Return dm
    End Function

    ''' <summary>
    ''' Returns the lock state of the first child matching both keys and stops there. With no match
    ''' it returns False, the same answer as an unlocked match.
    ''' </summary>
    Public Function Check_Locked(ByVal ID_thanh_phan As Integer, _
                                  ByVal Lan_kiem_tra As Integer) As Boolean
        Dim i As Integer

        For i = 0 To mDiemThanhPhan.Count - 1
            If CType(mDiemThanhPhan(i), DiemThanhPhan).ID_thanh_phan = ID_thanh_phan And _
                CType(mDiemThanhPhan(i), DiemThanhPhan).Lan_kiem_tra = Lan_kiem_tra Then
                Return CType(mDiemThanhPhan(i), DiemThanhPhan).Locked <> 0
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks only the first child in list order with this ID_thanh_phan, whatever its Diem. With
    ''' children (ID 5, Diem 4, Locked 0) followed by (ID 5, Diem 9, Locked 1), it returns False.
    ''' </summary>
    Public Function Check_Locked_Max(ByVal ID_thanh_phan As Integer) As Boolean
        Dim i As Integer

        For i = 0 To mDiemThanhPhan.Count - 1
            If CType(mDiemThanhPhan(i), DiemThanhPhan).ID_thanh_phan = ID_thanh_phan Then
                Return CType(mDiemThanhPhan(i), DiemThanhPhan).Locked <> 0
            End If
        Next
        Return False
    End Function

    Public Property Edited() As Boolean
        Get
            Return mEdited
        End Get
        Set(ByVal value As Boolean)
            mEdited = value
        End Set
    End Property

    Public Property ID_diem_tp() As Integer
        Get
            Return mID_diem_tp
        End Get
        Set(ByVal value As Integer)
            mID_diem_tp = value
        End Set
    End Property

    Public Property ID_thanh_phan() As Integer
        Get
            Return mID_thanh_phan
        End Get
        Set(ByVal value As Integer)
            mID_thanh_phan = value
        End Set
    End Property

    Public Property Diem() As Double
        Get
            Return mDiem
        End Get
        Set(ByVal value As Double)
            mDiem = value
        End Set
    End Property

    Public Property Ly_do() As String
        Get
            Return mLy_do
        End Get
        Set(ByVal value As String)
            mLy_do = value
        End Set
    End Property

    Public Property Ty_le() As Double
        Get
            Return mTy_le
        End Get
        Set(ByVal value As Double)
            mTy_le = value
        End Set
    End Property

    Public Property Hash_code() As Integer
        Get
            Return mHash_code
        End Get
        Set(ByVal value As Integer)
            mHash_code = value
        End Set
    End Property

    Public Property Locked() As Integer
        Get
            Return mLocked
        End Get
        Set(ByVal value As Integer)
            mLocked = value
        End Set
    End Property


    Public Property Lan_kiem_tra() As Integer
        Get
            Return mLan_kiem_tra
        End Get
        Set(ByVal value As Integer)
            mLan_kiem_tra = value
        End Set
    End Property


    Public Property Lan_hoc_TP() As Integer
        Get
            Return mLan_hoc_TP
        End Get
        Set(ByVal value As Integer)
            mLan_hoc_TP = value
        End Set
    End Property


    Public Property Hoc_ky_TP() As Integer
        Get
            Return mHoc_ky_TP
        End Get
        Set(ByVal value As Integer)
            mHoc_ky_TP = value
        End Set
    End Property


    Public Property Nam_hoc_TP() As String
        Get
            Return mNam_hoc_TP
        End Get
        Set(ByVal value As String)
            mNam_hoc_TP = value
        End Set
    End Property

    Public Property Nhom_thanh_phan() As Integer
        Get
            Return mNhom_thanh_phan
        End Get
        Set(ByVal value As Integer)
            mNhom_thanh_phan = value
        End Set
    End Property

    Public Property Ty_le_nhom() As Double
        Get
            Return mTy_le_nhom
        End Get
        Set(ByVal value As Double)
            mTy_le_nhom = value
        End Set
    End Property


    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal value As String)
            mUserName = value
        End Set
    End Property

End Class
End Namespace
