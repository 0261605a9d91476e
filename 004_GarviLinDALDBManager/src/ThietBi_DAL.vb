' Reads and writes equipment rows through the stored procedures named sp_tkbThietBi_* via UDB.
' Insert, update, delete and the Ma_thiet_bi existence check branch on gDBType. A value of 0
' builds SqlParameter objects with @ names, any other value builds OracleParameter objects with :
' names, and both branches call the same procedure name. The two load methods build SqlParameter
' only, with no branch. The class keeps no state of its own.
Imports System
Imports System.Data
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient


Public Class ThietBi_DAL

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Filters by the single ID_thiet_bi parameter and returns the DataTable from
    ''' UDB.SelectTableSP.
    ''' </summary>
    Public Function Load_ThietBi_Load(ByVal ID_thiet_bi As Integer) As DataTable
        Try
            Dim args(0) As SqlParameter
            args(0) = New SqlParameter("@ID_thiet_bi", ID_thiet_bi)
            Return UDB.SelectTableSP("sp_tkbThietBi_Load", args)
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    Public Function Load_ThietBi_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_tkbThietBi_Load_List")
        Catch ex As Exception

            Throw ex

        End Try
    End Function

#Region " Insert, Update, Delete "

    Public Function Insert_ThietBi(ByVal obj As GarviLin.Entity.Entity.ThietBi) As Integer
        Try
            ' Only gDBType = 0 takes the SqlParameter path; every other value, not one particular
            ' code, falls through to the Oracle branch.
            If gDBType = 0 Then

                Dim args(6) As SqlParameter
                args(0) = New SqlParameter("@Ma_thiet_bi", obj.Ma_thiet_bi)
                args(1) = New SqlParameter("@Ten_thiet_bi", obj.Ten_thiet_bi)
                args(2) = New SqlParameter("@Don_vi_tinh", obj.Don_vi_tinh)
                args(3) = New SqlParameter("@Hang_san_xuat", obj.Hang_san_xuat)
                args(4) = New SqlParameter("@Xuat_xu", obj.Xuat_xu)
                args(5) = New SqlParameter("@Chung_loai", obj.Chung_loai)
                ' Insert sends CreateUserName in this slot, where Update_ThietBi sends
                ' ModifyUserName.
                args(6) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_tkbThietBi_Insert", args)

            Else

                ' Sends the same seven values as the SQL branch, in the same order, with : instead
                ' of @ in each name.
                Dim args(6) As OracleParameter
                args(0) = New OracleParameter(":Ma_thiet_bi", obj.Ma_thiet_bi)
                args(1) = New OracleParameter(":Ten_thiet_bi", obj.Ten_thiet_bi)
                args(2) = New OracleParameter(":Don_vi_tinh", obj.Don_vi_tinh)
                args(3) = New OracleParameter(":Hang_san_xuat", obj.Hang_san_xuat)
                args(4) = New OracleParameter(":Xuat_xu", obj.Xuat_xu)
                args(5) = New OracleParameter(":Chung_loai", obj.Chung_loai)
                args(6) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_tkbThietBi_Insert", args)

            End If
        Catch ex As Exception

            ' Any exception is rethrown to the caller, as in the other methods.
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Sends eight parameters: the six descriptive fields, ModifyUserName, and ID_thiet_bi last to
    ''' identify the row. Both branches keep that order.
    ''' </summary>
    Public Function Update_ThietBi(ByVal obj As GarviLin.Entity.Entity.ThietBi) As Integer
        Try
            If gDBType = 0 Then

                Dim args(7) As SqlParameter
                args(0) = New SqlParameter("@Ma_thiet_bi", obj.Ma_thiet_bi)
                args(1) = New SqlParameter("@Ten_thiet_bi", obj.Ten_thiet_bi)
                args(2) = New SqlParameter("@Don_vi_tinh", obj.Don_vi_tinh)
                args(3) = New SqlParameter("@Hang_san_xuat", obj.Hang_san_xuat)
                args(4) = New SqlParameter("@Xuat_xu", obj.Xuat_xu)
                args(5) = New SqlParameter("@Chung_loai", obj.Chung_loai)
                args(6) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                args(7) = New SqlParameter("@ID_thiet_bi", obj.ID_thiet_bi)
                Return UDB.ExecuteSP("sp_tkbThietBi_Update", args)

            Else

                Dim args(7) As OracleParameter
                args(0) = New OracleParameter(":Ma_thiet_bi", obj.Ma_thiet_bi)
                args(1) = New OracleParameter(":Ten_thiet_bi", obj.Ten_thiet_bi)
                args(2) = New OracleParameter(":Don_vi_tinh", obj.Don_vi_tinh)
                args(3) = New OracleParameter(":Hang_san_xuat", obj.Hang_san_xuat)
                args(4) = New OracleParameter(":Xuat_xu", obj.Xuat_xu)
                args(5) = New OracleParameter(":Chung_loai", obj.Chung_loai)
                args(6) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                args(7) = New OracleParameter(":ID_thiet_bi", obj.ID_thiet_bi)
                Return UDB.ExecuteSP("sp_tkbThietBi_Update", args)

            End If
        Catch ex As Exception

            Throw ex

        End Try
    End Function

    Public Function Delete_ThietBi(ByVal ID_thiet_bi As Integer) As Integer
        Try
            If gDBType = 0 Then
                ' Passes a single parameter object directly instead of an array; the Oracle branch
                ' does the same.
                Dim Args0 As New SqlParameter("@ID_thiet_bi", ID_thiet_bi)
                Return UDB.ExecuteSP("sp_tkbThietBi_Delete", Args0)
            Else
                Dim Args0 As New OracleParameter(":ID_thiet_bi", ID_thiet_bi)
                Return UDB.ExecuteSP("sp_tkbThietBi_Delete", Args0)
            End If
        Catch ex As Exception

            Throw ex

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Returns True when the procedure returns at least one row for Ma_thiet_bi, for example a code
    ''' that is already stored, and False on an empty result.
    ''' </summary>
    Public Function CheckExist_ThietBi(ByVal Ma_thiet_bi As String) As Boolean
        Try
            ' The new DataTable is always replaced by the procedure result on either branch, so
            ' the Rows.Count test below reads that result.
            Dim dt As New DataTable
            If gDBType = 0 Then
                Dim args As New SqlParameter("@Ma_thiet_bi", Ma_thiet_bi)
                dt = UDB.SelectTableSP("sp_tkbThietBi_CheckExist", args)
            Else
                Dim args As New OracleParameter(":Ma_thiet_bi", Ma_thiet_bi)
                dt = UDB.SelectTableSP("sp_tkbThietBi_CheckExist", args)
            End If

            ' Only the row count matters here; no column of the result is read.
            If dt.Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception

            Throw ex

        End Try
    End Function

End Class
