Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
''' <summary>
''' Data access for reward and discipline levels. It uses one procedure per operation, and the SQL
''' Server and Oracle branches share each procedure name and each parameter name after the marker.
''' </summary>
Public Class CapKhenThuongKyLuat_DAL
    ''' <summary>
    ''' Load Cap KhenThuongKyLuat
    ''' </summary>
    ''' <param name="ID_cap">ID_cap</param>
    ''' <returns>Tham so la Object Cap KhenThuongKyLuat</returns>
    Public Function Load_CapKhenThuongKyLuat(ByVal ID_cap As Integer) As DataTable
        Try
            If gDBType = EnumDBType.SQL Then
                Dim Params(0) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@ID_cap", ID_cap)
                Return UDB.SelectTableSP("sp_svCapKhenThuongKyLuat_Load", Params)
            Else
                Dim Params(0) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":ID_cap", ID_cap)
                Return UDB.SelectTableSP("sp_svCapKhenThuongKyLuat_Load", Params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load DM Cap KhenThuongKyLuat
    ''' </summary>   
    ''' <returns>Tham so la Object Cap KhenThuongKyLuat</returns>

    Public Function Load_CapKhenThuongKyLuat_List() As DataTable
        Try
            ' The list takes no parameters, so one call serves both providers without a branch.
            Return UDB.SelectTableSP("sp_svCapKhenThuongKyLuat_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Insert Cap KhenThuongKyLuat
    ''' </summary>
    ''' <param name="obj">Cap KhenThuongKyLuat</param>
    ''' <returns>Thanh cong tra ve ID_cap, that bai tra ve bang 0</returns>
    Public Function Insert_CapKhenThuongKyLuat(ByVal obj As CapKhenThuongKyLuat) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                Dim Params(1) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@Ten_cap", obj.Ten_cap)
                ' Ma_cap is the value CheckExist_CapKhenThuongKyLuat searches on. Calling that
                ' check first lets a caller see whether the code is already present before
                ' inserting.
                Params(1) = New SqlClient.SqlParameter("@Ma_cap", obj.Ma_cap)
                Return UDB.ExecuteSP("sp_svCapKhenThuongKyLuat_Insert", Params)
            Else
                Dim Params(1) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":Ten_cap", obj.Ten_cap)
                Params(1) = New OracleClient.OracleParameter(":Ma_cap", obj.Ma_cap)
                Return UDB.ExecuteSP("sp_svCapKhenThuongKyLuat_Insert", Params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Update Cap KhenThuongKyLuat
    ''' </summary>
    ''' <param name="obj">Cap KhenThuongKyLuat</param>
    ''' <param name="ID_cap">ID_cap</param>
    ''' <returns>Thanh cong tra ve so ban ghi dc update, that bai tra ve bang 0</returns>

    Public Function Update_CapKhenThuongKyLuat(ByVal obj As CapKhenThuongKyLuat, ByVal ID_cap As Integer) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                Dim Params(2) As SqlClient.SqlParameter
                ' ID_cap comes from the argument and names the row. The new Ten_cap and Ma_cap
                ' come from obj.
                Params(0) = New SqlClient.SqlParameter("@ID_cap", ID_cap)
                Params(1) = New SqlClient.SqlParameter("@Ten_cap", obj.Ten_cap)
                Params(2) = New SqlClient.SqlParameter("@Ma_cap", obj.Ma_cap)
                Return UDB.ExecuteSP("sp_svCapKhenThuongKyLuat_Update", Params)
            Else
                Dim Params(2) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":ID_cap", ID_cap)
                Params(1) = New OracleClient.OracleParameter(":Ten_cap", obj.Ten_cap)
                Params(2) = New OracleClient.OracleParameter(":Ma_cap", obj.Ma_cap)
                Return UDB.ExecuteSP("sp_svCapKhenThuongKyLuat_Update", Params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Delete Cap KhenThuongKyLuat
    ''' </summary>
    ''' <param name="ID_cap">ID_cap</param>
    ''' <returns>Thanh cong tra ve so ban ghi dc delete, that bai tra ve bang 0</returns>

    Public Function Delete_CapKhenThuongKyLuat(ByVal ID_cap As Integer) As Integer
        Try
            If gDBType = EnumDBType.SQL Then
                Dim Params(0) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@ID_cap", ID_cap)
                Return UDB.ExecuteSP("sp_svCapKhenThuongKyLuat_Delete", Params)
            Else
                Dim Params(0) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":ID_cap", ID_cap)
                Return UDB.ExecuteSP("sp_svCapKhenThuongKyLuat_Delete", Params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Check exist Cap KhenThuongKyLuat
    ''' </summary>
    ''' <param name="Ma_cap">Ma_cap</param>
    ''' <returns>so ban ghi tim thay, khong ton tai tra ve 0</returns>

    Public Function CheckExist_CapKhenThuongKyLuat(ByVal Ma_cap As String) As Integer
        ' Unlike the title check, which keys on an integer ID, this check keys on the string code
        ' Ma_cap. The result is the number of matching rows, 0 when there are none.
        Try
            If gDBType = EnumDBType.SQL Then
                Dim Params(0) As SqlClient.SqlParameter
                Params(0) = New SqlClient.SqlParameter("@Ma_cap", Ma_cap)
                Return UDB.SelectTableSP("sp_svCapKhenThuongKyLuat_CheckExist", Params).Rows.Count()
            Else
                Dim Params(0) As OracleClient.OracleParameter
                Params(0) = New OracleClient.OracleParameter(":Ma_cap", Ma_cap)
                Return UDB.SelectTableSP("sp_svCapKhenThuongKyLuat_CheckExist", Params).Rows.Count()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
