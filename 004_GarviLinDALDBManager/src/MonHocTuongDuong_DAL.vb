' Stores and reads pairs of records keyed by ID_mon and ID_mon1, each side with its own So_tin_chi
' value. Every method hands its work to a stored procedure through SelectTableSP or ExecuteSP from
' the imported modules. The shared gDBType decides whether the arguments are wrapped as
' SqlParameter with @ names or as OracleParameter with : names. Insert and Update send the same
' four values to different procedures, while Delete and CheckExist match on the two IDs alone.
Imports System.Data
Imports System.Data.Common
Imports System.Data.OracleClient
Imports System.Data.SqlClient

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine.UDB

Public Class MonHocTuongDuong_DAL

    ''' <summary>
    ''' Returns the whole list from the load procedure with no parameters and no gDBType test, so
    ''' the same call runs whatever the database type.
    ''' </summary>
    Public Function Load_MonHocTuongDuong_List() As DataTable
        Try
            Return SelectTableSP("sp_svMonHocTuongDuong_Load_List")
        Catch ex As Exception
            ' Exceptions are not handled here; they pass on to the caller.
            Throw ex
        End Try
    End Function

    Public Function Insert_MonHocTuongDuong( _
            ByVal ID_mon As Integer, _
            ByVal ID_mon1 As Integer, _
            ByVal So_tin_chi As Double, _
            ByVal So_tin_chi1 As Double _
        ) As Integer
        Try
            ' The arguments go in as ID_mon, So_tin_chi, ID_mon1, So_tin_chi1, which is not the
            ' signature's order; each value carries its own parameter name, so keep names and
            ' values matched when editing.
            If gDBType = DataType.SQL_DB Then
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_mon", ID_mon)
                params(1) = New SqlParameter("@So_tin_chi", So_tin_chi)
                params(2) = New SqlParameter("@ID_mon1", ID_mon1)
                params(3) = New SqlParameter("@So_tin_chi1", So_tin_chi1)
                Return ExecuteSP("sp_svMonHocTuongDuong_Insert", params)
            Else
                Dim params(3) As OracleParameter
                params(0) = New OracleParameter(":ID_mon", ID_mon)
                params(1) = New OracleParameter(":So_tin_chi", So_tin_chi)
                params(2) = New OracleParameter(":ID_mon1", ID_mon1)
                params(3) = New OracleParameter(":So_tin_chi1", So_tin_chi1)
                Return ExecuteSP("sp_svMonHocTuongDuong_Insert", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_MonHocTuongDuong( _
            ByVal ID_mon As Integer, _
            ByVal ID_mon1 As Integer, _
            ByVal So_tin_chi As Double, _
            ByVal So_tin_chi1 As Double _
        ) As Integer
        Try
            ' Builds the same four values in the same order as the insert and differs only in the
            ' procedure name, so a change to one list belongs in the other as well.
            If gDBType = DataType.SQL_DB Then
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_mon", ID_mon)
                params(1) = New SqlParameter("@So_tin_chi", So_tin_chi)
                params(2) = New SqlParameter("@ID_mon1", ID_mon1)
                params(3) = New SqlParameter("@So_tin_chi1", So_tin_chi1)
                Return ExecuteSP("sp_svMonHocTuongDuong_Update", params)
            Else
                Dim params(3) As OracleParameter
                params(0) = New OracleParameter(":ID_mon", ID_mon)
                params(1) = New OracleParameter(":So_tin_chi", So_tin_chi)
                params(2) = New OracleParameter(":ID_mon1", ID_mon1)
                params(3) = New OracleParameter(":So_tin_chi1", So_tin_chi1)
                Return ExecuteSP("sp_svMonHocTuongDuong_Update", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_MonHocTuongDuong( _
            ByVal ID_mon As Integer, _
            ByVal ID_mon1 As Integer) As Integer
        Try
            ' Only the two IDs are sent, so the delete matches on the ID_mon and ID_mon1 pair
            ' without any So_tin_chi value.
            If gDBType = DataType.SQL_DB Then
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_mon", ID_mon)
                params(1) = New SqlParameter("@ID_mon1", ID_mon1)
                Return ExecuteSP("sp_svMonHocTuongDuong_Delete", params)
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExist_MonHocTuongDuong( _
             ByVal ID_mon As Integer, _
             ByVal ID_mon1 As Integer) As Boolean
        Try
            If gDBType = DataType.SQL_DB Then
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_mon", ID_mon)
                params(1) = New SqlParameter("@ID_mon1", ID_mon1)
                Dim dt As DataTable = SelectTableSP("sp_svMonHocTuongDuong_CheckExist", params)
                ' The row count from the check procedure becomes the Boolean result: 0 rows gives
                ' False, and any other count, such as 1 or 3, gives True.
                Return (dt.Rows.Count)
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
