' Calls the stored procedures for BoMon records and their related GiangVien and MonHoc lists:
' loads, insert, update, delete, existence checks and a max-ID lookup. Each parameterised method
' reads the global gDBType. A value of 0 builds SqlParameter objects with '@' names, and any other
' value builds OracleParameter objects with ':' names. Both branches call the same procedure name
' through UDB. Queries return a DataTable, writes return the Integer from UDB.ExecuteSP, and every
' method rethrows exceptions. The class holds no state of its own.
#Region "Includes"
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
#End Region

Public Class BoMon_DAL
#Region "Boi - Bo mon"
    ''' <summary>
    ''' Passes a single parameter object rather than an array, in both branches, to get the rows for
    ''' one ID_bm.
    ''' </summary>
    Public Function Load_GiangVien(ByVal ID_bm As Integer) As DataTable
        Try
            ' Only 0 selects SQL Server parameter syntax. Every other value falls to the Oracle
            ' branch, so an unexpected gDBType is sent Oracle parameters.
            If gDBType = 0 Then
                Dim params = New SqlParameter("@ID_bm", ID_bm)
                Return UDB.SelectTableSP("sp_tkbBoMonGiangVien_Load_GiangVien", params)
            Else
                Dim params As New OracleParameter(":ID_bm", ID_bm)
                Return UDB.SelectTableSP("sp_tkbBoMonGiangVien_Load_GiangVien", params)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same single ID_bm pattern as Load_GiangVien, pointed at the ChuaGanBoMon procedure.
    ''' </summary>
    Function DanhSachGiangVienChuaGanBoMon(ByVal ID_bm As Integer) As DataTable
        Try
            If gDBType = 0 Then
                Dim params = New SqlParameter("@ID_bm", ID_bm)
                Return UDB.SelectTableSP("sp_tkbBoMonGiangVien_Load_ChuaGanBoMon", params)
            Else
                Dim params As New OracleParameter(":ID_bm", ID_bm)
                Return UDB.SelectTableSP("sp_tkbBoMonGiangVien_Load_ChuaGanBoMon", params)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function Load_MonHoc_BoMon_List(ByVal ID_bm As Integer) As DataTable
        Try
            If gDBType = 0 Then
                Dim params = New SqlParameter("@ID_bm", ID_bm)
                Return UDB.SelectTableSP("sp_svMonHoc_Load_BoMon_List", params)
            Else
                Dim params As New OracleParameter(":ID_bm", ID_bm)
                Return UDB.SelectTableSP("sp_svMonHoc_Load_BoMon_List", params)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the table from sp_tkbBoMon_Load for one ID_bm. An ID with no match yields whatever
    ''' the procedure returns.
    ''' </summary>
    Function Load_BoMon(ByVal ID_bm As Integer) As DataTable
        Try
            If gDBType = 0 Then
                Dim params = New SqlParameter("@ID_bm", ID_bm)
                Return UDB.SelectTableSP("sp_tkbBoMon_Load", params)
            Else
                Dim params As New OracleParameter(":ID_bm", ID_bm)
                Return UDB.SelectTableSP("sp_tkbBoMon_Load", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Needs no parameters, so there is no gDBType branch and one call serves both database types.
    ''' </summary>
    Function Load_BoMon_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_tkbBoMon_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends only Ma_bo_mon and Bo_mon; ID_bm is not passed. Returns the Integer UDB.ExecuteSP
    ''' reports.
    ''' </summary>
    Function Insert_BoMon(ByVal obj As BoMon) As Integer
        Try
            If gDBType = 0 Then
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@Ma_bo_mon", obj.Ma_bo_mon)
                params(1) = New SqlParameter("@Bo_mon", obj.Bo_mon)
                Return UDB.ExecuteSP("sp_tkbBoMon_Insert", params)
            Else
                Dim params(1) As OracleParameter
                params(0) = New OracleParameter(":Ma_bo_mon", obj.Ma_bo_mon)
                params(1) = New OracleParameter(":Bo_mon", obj.Bo_mon)
                Return UDB.ExecuteSP("sp_tkbBoMon_Insert", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' With no parameters to build, both branches make the same call.
    ''' </summary>
    Function Load_MonHocChuaGanBoMon() As DataTable
        Try
            If gDBType = 0 Then
                Return UDB.SelectTableSP("sp_tkbMonHoc_BoMon_Load_List")
            Else
                Return UDB.SelectTableSP("sp_tkbMonHoc_BoMon_Load_List")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends ID_bm along with the two fields, all three taken from the BoMon object as they are.
    ''' </summary>
    Function Update_BoMon(ByVal obj As BoMon) As Integer
        Try
            If gDBType = 0 Then
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@ID_bm", obj.ID_bm)
                params(1) = New SqlParameter("@Ma_bo_mon", obj.Ma_bo_mon)
                params(2) = New SqlParameter("@Bo_mon", obj.Bo_mon)
                Return UDB.ExecuteSP("sp_tkbBoMon_Update", params)
            Else
                Dim params(2) As OracleParameter
                params(0) = New OracleParameter(":ID_bm", obj.ID_bm)
                params(1) = New OracleParameter(":Ma_bo_mon", obj.Ma_bo_mon)
                params(2) = New OracleParameter(":Bo_mon", obj.Bo_mon)
                Return UDB.ExecuteSP("sp_tkbBoMon_Update", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the Integer UDB.ExecuteSP reports for the delete of this ID_bm.
    ''' </summary>
    Function Delete_BoMon(ByVal ID_bm As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim params = New SqlParameter("@ID_bm", ID_bm)
                Return UDB.ExecuteSP("sp_tkbBoMon_Delete", params)
            Else
                Dim params As New OracleParameter(":ID_bm", ID_bm)
                Return UDB.ExecuteSP("sp_tkbBoMon_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function CheckExist_BoMon(ByVal ID_bm As Integer) As Boolean
        Try
            Dim dt As DataTable
            If gDBType = 0 Then
                Dim params As New SqlParameter("@ID_bm", ID_bm)
                dt = UDB.SelectTableSP("sp_tkbBoMon_CheckExist", params)
            Else
                Dim params As New OracleParameter(":ID_bm", ID_bm)
                dt = UDB.SelectTableSP("sp_tkbBoMon_CheckExist", params)
            End If
            ' The first cell of the first row decides the result: 0 gives False and any other
            ' number gives True, so a value of 2 yields True. At least one row with a numeric
            ' first cell is required, since Rows(0) and CInt throw otherwise and the error is
            ' rethrown.
            If CInt(dt.Rows(0)(0)) = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Overload keyed by the code Ma_bo_mon instead of ID_bm. It keeps the same 0/non-zero rule and
    ''' the same one-row requirement.
    ''' </summary>
    Function CheckExist_BoMon(ByVal Ma_bo_mon As String) As Boolean
        Try
            Dim dt As DataTable
            If gDBType = 0 Then
                Dim params As New SqlParameter("@Ma_bo_mon", Ma_bo_mon)
                dt = UDB.SelectTableSP("sp_tkbBoMon_CheckExist_MaBoMon", params)
            Else
                Dim params As New OracleParameter(":Ma_bo_mon", Ma_bo_mon)
                dt = UDB.SelectTableSP("sp_tkbBoMon_CheckExist_MaBoMon", params)
            End If
            If CInt(dt.Rows(0)(0)) = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Applies the same first-cell rule to sp_tkbBoMonGV_CheckExist. True means that cell was
    ''' non-zero for this ID_bm.
    ''' </summary>
    Function CheckExist_BoMonGV(ByVal ID_bm As Integer) As Boolean
        Try
            Dim dt As DataTable
            If gDBType = 0 Then
                Dim params As New SqlParameter("@ID_bm", ID_bm)
                dt = UDB.SelectTableSP("sp_tkbBoMonGV_CheckExist", params)
            Else
                Dim params As New OracleParameter(":ID_bm", ID_bm)
                dt = UDB.SelectTableSP("sp_tkbBoMonGV_CheckExist", params)
            End If
            If CInt(dt.Rows(0)(0)) = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Same rule again, for sp_tkbBoMonMH_CheckExist. An empty result throws rather than returning
    ''' False.
    ''' </summary>
    Function CheckExist_BoMonMH(ByVal ID_bm As Integer) As Boolean
        Try
            Dim dt As DataTable
            If gDBType = 0 Then
                Dim params As New SqlParameter("@ID_bm", ID_bm)
                dt = UDB.SelectTableSP("sp_tkbBoMonMH_CheckExist", params)
            Else
                Dim params As New OracleParameter(":ID_bm", ID_bm)
                dt = UDB.SelectTableSP("sp_tkbBoMonMH_CheckExist", params)
            End If
            If CInt(dt.Rows(0)(0)) = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Converts the scalar from sp_tkbBoMon_GetMaxID with CInt. A Nothing result gives 0, while
    ''' DBNull or a non-numeric value throws and is rethrown. ID_bm is passed to the procedure in
    ''' both branches.
    ''' </summary>
    Function GetMaxID_BoMon(ByVal ID_bm As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim params As New SqlParameter("@ID_bm", ID_bm)
                Return CInt(UDB.ExecuteScalar("sp_tkbBoMon_GetMaxID", params))
            Else
                Dim params As New OracleParameter(":ID_bm", ID_bm)
                Return CInt(UDB.ExecuteScalar("sp_tkbBoMon_GetMaxID", params))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
