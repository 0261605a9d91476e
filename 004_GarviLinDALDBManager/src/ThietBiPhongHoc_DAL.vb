' Wraps stored procedures for equipment-in-room records behind typed methods for reads, writes and
' an existence check. The load methods build SqlParameter values, when they take any, pass them to
' UDB.SelectTableSP and return its DataTable unchanged. Insert, update, delete and the existence
' check read the shared gDBType setting on every call. They build SqlParameter objects named with
' "@" or OracleParameter objects named with ":", and send either set to the same procedure name.
' Every method catches any exception and rethrows it to the caller.
#Region "NAMESPACES"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity
Imports GarviLin.Machine
#End Region

Public Class ThietBiPhongHoc_DAL
#Region "LOAD"
    ''' <summary>
    ''' Looks up one record by its key. There is no row-count check, so an empty DataTable reaches
    ''' the caller as is.
    ''' </summary>
    Public Function Load_ThietBiPhongHoc_Load(ByVal ID_thiet_bi_phong As Integer) As DataTable
        Try
            Dim arrPara(0) As SqlParameter
            arrPara(0) = New SqlParameter("@ID_thiet_bi_phong", ID_thiet_bi_phong)
            Return UDB.SelectTableSP("sp_tkbThietBiPhongHoc_Load", arrPara)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses a different procedure that filters by room id, so one call can return many rows.
    ''' </summary>
    Public Function Load_ThietBiPhongHoc_PhongHoc_List(ByVal ID_phong As Integer) As DataTable
        Try
            Dim arrPara(0) As SqlParameter
            arrPara(0) = New SqlParameter("@ID_phong", ID_phong)
            Return UDB.SelectTableSP("sp_tkbThietBiPhongHoc_PhongHoc_Load", arrPara)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Calls the SelectTableSP overload that takes only a procedure name, since this procedure has
    ''' no parameters.
    ''' </summary>
    Public Function Load_ThietBiPhongHoc_List_All() As DataTable
        Try
            Return UDB.SelectTableSP("sp_tkbThietBiPhongHoc_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "INSERT"
    ''' <summary>
    ''' Returns the integer from UDB.ExecuteSP without inspecting it. The parameter names in both
    ''' branches must match the names the procedure declares.
    ''' </summary>
    Public Function Insert_ThietBiPhongHoc(ByVal obj As Entity.Entity.ThietBiPhongHoc) As Integer
        Try
            If gDBType = eDBType.SqlServer Then
                ' A VB array bound of 6 gives seven slots, numbered 0 through 6, one for each
                ' value assigned below. Adding a value means raising this bound.
                Dim arrPara(6) As SqlParameter
                arrPara(0) = New SqlParameter("@ID_phong", obj.ID_phong)
                arrPara(1) = New SqlParameter("@ID_thiet_bi", obj.ID_thiet_bi)
                arrPara(2) = New SqlParameter("@So_luong", obj.So_luong)
                arrPara(3) = New SqlParameter("@So_luong_hong", obj.So_luong_hong)
                arrPara(4) = New SqlParameter("@So_luong_thay_the", obj.So_luong_thay_the)
                arrPara(5) = New SqlParameter("@Ghi_chu_thiet_bi", obj.Ghi_chu_thiet_bi)
                arrPara(6) = New SqlParameter("@CreateUserName", obj.CreateUserName)

                Return UDB.ExecuteSP("sp_tkbThietBiPhongHoc_Insert", arrPara)
            Else
                ' Mirrors the SQL Server list slot for slot. Only the parameter class and the name
                ' prefix differ.
                Dim arrPara(6) As OracleParameter
                arrPara(0) = New OracleParameter(":ID_phong", obj.ID_phong)
                arrPara(1) = New OracleParameter(":ID_thiet_bi", obj.ID_thiet_bi)
                arrPara(2) = New OracleParameter(":So_luong", obj.So_luong)
                arrPara(3) = New OracleParameter(":So_luong_hong", obj.So_luong_hong)
                arrPara(4) = New OracleParameter(":So_luong_thay_the", obj.So_luong_thay_the)
                arrPara(5) = New OracleParameter(":Ghi_chu_thiet_bi", obj.Ghi_chu_thiet_bi)
                arrPara(6) = New OracleParameter(":CreateUserName", obj.CreateUserName)

                Return UDB.ExecuteSP("sp_tkbThietBiPhongHoc_Insert", arrPara)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "UPDATE"
    ''' <summary>
    ''' Sends the same six data values as the insert. It swaps the creator name for the modifier
    ''' name and puts the row key in the last slot.
    ''' </summary>
    Public Function Update_ThietBiPhongHoc(ByVal obj As Entity.Entity.ThietBiPhongHoc) As Integer
        Try
            If gDBType = eDBType.SqlServer Then
                ' A bound of 7 gives eight slots, 0 through 7, to hold the extra key parameter.
                Dim arrPara(7) As SqlParameter
                arrPara(0) = New SqlParameter("@ID_phong", obj.ID_phong)
                arrPara(1) = New SqlParameter("@ID_thiet_bi", obj.ID_thiet_bi)
                arrPara(2) = New SqlParameter("@So_luong", obj.So_luong)
                arrPara(3) = New SqlParameter("@So_luong_hong", obj.So_luong_hong)
                arrPara(4) = New SqlParameter("@So_luong_thay_the", obj.So_luong_thay_the)
                arrPara(5) = New SqlParameter("@Ghi_chu_thiet_bi", obj.Ghi_chu_thiet_bi)
                arrPara(6) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                arrPara(7) = New SqlParameter("@ID_thiet_bi_phong", obj.ID_thiet_bi_phong)

                Return UDB.ExecuteSP("sp_tkbThietBiPhongHoc_Update", arrPara)
            Else
                Dim arrPara(7) As OracleParameter
                arrPara(0) = New OracleParameter(":ID_phong", obj.ID_phong)
                arrPara(1) = New OracleParameter(":ID_thiet_bi", obj.ID_thiet_bi)
                arrPara(2) = New OracleParameter(":So_luong", obj.So_luong)
                arrPara(3) = New OracleParameter(":So_luong_hong", obj.So_luong_hong)
                arrPara(4) = New OracleParameter(":So_luong_thay_the", obj.So_luong_thay_the)
                arrPara(5) = New OracleParameter(":Ghi_chu_thiet_bi", obj.Ghi_chu_thiet_bi)
                arrPara(6) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                arrPara(7) = New OracleParameter(":ID_thiet_bi_phong", obj.ID_thiet_bi_phong)

                Return UDB.ExecuteSP("sp_tkbThietBiPhongHoc_Update", arrPara)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "DELETE"
    ''' <summary>
    ''' Passes a single parameter object rather than an array, because the row key is the only
    ''' input.
    ''' </summary>
    Public Function Delete_ThietBiPhongHoc(ByVal ID_thiet_bi_phong As Integer) As Integer
        Try
            If gDBType = eDBType.SqlServer Then
                Dim objPara As SqlParameter = New SqlParameter("@ID_thiet_bi_phong", ID_thiet_bi_phong)
                Return UDB.ExecuteSP("sp_tkbThietBiPhongHoc_Delete", objPara)
            Else
                Dim objPara As OracleParameter = New OracleParameter(":ID_thiet_bi_phong", ID_thiet_bi_phong)
                Return UDB.ExecuteSP("sp_tkbThietBiPhongHoc_Delete", objPara)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' ID_thiet_bi arrives here as a String, while the insert and update take it from the entity.
    ''' </summary>
    Public Function CheckExist_ThietBiPhongHoc(ByVal ID_thiet_bi As String, ByVal ID_phong As Integer) As Boolean
        Try
            Dim dt As New DataTable
            If gDBType = eDBType.SqlServer Then
                Dim arrPara(1) As SqlParameter
                arrPara(0) = New SqlParameter("@ID_phong", ID_phong)
                arrPara(1) = New SqlParameter("@ID_thiet_bi", ID_thiet_bi)

                dt = UDB.SelectTableSP("sp_tkbThietBiPhongHoc_CheckExist", arrPara)
            Else
                Dim arrPara(1) As OracleParameter
                arrPara(0) = New OracleParameter(":ID_phong", ID_phong)
                arrPara(1) = New OracleParameter(":ID_thiet_bi", ID_thiet_bi)

                dt = UDB.SelectTableSP("sp_tkbThietBiPhongHoc_CheckExist", arrPara)
            End If

            ' Only the row count decides the result: 0 rows gives False, while 1 or 3 rows give
            ' True. No column values are read.
            If dt.Rows.Count = 0 Then Return False Else Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
