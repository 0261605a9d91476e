' Reads, adds and removes pairings of ID_phong with ID_mon through the sp_tkbPhongHocGanMon
' procedures via UDB. Most methods test gDBType. When it is 0 they build SqlParameter objects with
' @ names; otherwise they build OracleParameter objects with : names, and both kinds go to the
' same procedure name. Loads return the DataTable as is, insert and delete return the integer from
' UDB.ExecuteSP, and the existence check reads a count from the first cell of the result. Errors
' are rethrown to the caller.
Imports GarviLin.Entity.Entity
Imports System.Data
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Machine

Public Class PhongHocGanMon_DAL
#Region "Select data"
    Public Function Load_PhongHoc_MonHoc(ByVal ID_phong As Integer) As DataTable
        Try
            If gDBType = 0 Then
                Dim param(0) As SqlParameter
                param(0) = New SqlParameter("@ID_phong", ID_phong)
                Dim dt As DataTable = UDB.SelectTableSP("sp_tkbPhongHocGanMon_Load_List", param)
                Return dt
            Else
                Dim param(0) As OracleParameter
                param(0) = New OracleParameter(":ID_phong", ID_phong)
                Dim dt As DataTable = UDB.SelectTableSP("sp_tkbPhongHocGanMon_Load_List", param)
                Return dt
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This overload passes no parameter array, and both branches of its If make the identical
    ''' call, so gDBType makes no difference here.
    ''' </summary>
    Public Function Load_PhongHoc_MonHoc() As DataTable
        Try
            If gDBType = 0 Then

                Dim dt As DataTable = UDB.SelectTableSP("sp_tkbPhongHocGanMon_Load_List_All")
                Return dt
            Else
                Dim dt As DataTable = UDB.SelectTableSP("sp_tkbPhongHocGanMon_Load_List_All")
                Return dt
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Insert data"
    'Su dung procedure
    Public Function Insert_PhongHoc_MonHoc(ByVal obj As PhongHocGanMon) As Integer
        Try
            If gDBType = 0 Then
                Dim param(1) As SqlParameter
                ' ID_mon is read through CType(obj, MonHoc), so obj must convert to MonHoc, while
                ' ID_phong is read from obj directly.
                param(0) = New SqlParameter("@ID_mon", CType(obj, MonHoc).ID_mon)
                param(1) = New SqlParameter("@ID_phong", obj.ID_phong)
                Dim count As Integer = UDB.ExecuteSP("sp_tkbPhongHocGanMon_Insert", param)
                Return count
            Else
                Dim param(1) As OracleParameter
                param(0) = New OracleParameter(":ID_mon", CType(obj, MonHoc).ID_mon)
                param(1) = New OracleParameter(":ID_phong", obj.ID_phong)
                Dim count As Integer = UDB.ExecuteSP("sp_tkbPhongHocGanMon_Insert", param)
                Return count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Delete data"
    ''' <summary>
    ''' Both IDs are needed to remove one pairing. They are added in the order ID_phong then ID_mon,
    ''' the reverse of Insert_PhongHoc_MonHoc.
    ''' </summary>
    Public Function Delete_PhongHoc_MonHoc(ByVal ID_phong As Integer, ByVal ID_mon As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim param(1) As SqlParameter
                param(0) = New SqlParameter("@ID_phong", ID_phong)
                param(1) = New SqlParameter("@ID_mon", ID_mon)
                Dim count As Integer = UDB.ExecuteSP("sp_tkbPhongHocGanMon_Delete", param)
                Return count
            Else
                Dim param(1) As OracleParameter
                param(0) = New OracleParameter(":ID_phong", ID_phong)
                param(1) = New OracleParameter(":ID_mon", ID_mon)
                Dim count As Integer = UDB.ExecuteSP("sp_tkbPhongHocGanMon_Delete", param)
                Return count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    Public Function CheckExist_PhongHoc_MonHoc(ByVal ID_phong As Integer, ByVal ID_mon As Integer) As Boolean
        Try
            Dim dt As DataTable
            If gDBType = 0 Then
                Dim param(1) As SqlParameter
                param(0) = New SqlParameter("@ID_phong", ID_phong)
                param(1) = New SqlParameter("@ID_mon", ID_mon)
                dt = UDB.SelectTableSP("sp_tkbPhongHocGanMon_CheckExist", param)
            Else
                Dim param(1) As OracleParameter
                param(0) = New OracleParameter(":ID_phong", ID_phong)
                param(1) = New OracleParameter(":ID_mon", ID_mon)
                dt = UDB.SelectTableSP("sp_tkbPhongHocGanMon_CheckExist", param)
            End If
            ' The first cell of the first row is read as a count. A value of 0 gives False, and
            ' any other value, such as 1 or 3, gives True. A result with no rows makes Rows(0)
            ' throw, and that exception is rethrown.
            If CInt(dt.Rows(0)(0)) = 0 Then Return False
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
