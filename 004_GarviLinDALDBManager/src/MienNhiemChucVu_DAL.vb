' Wraps stored procedures for one kind of record, identified as MienNhiemChucVu in every procedure
' name. The class can load, list, insert, update, delete and check for existence. Each method
' checks the global gDBType once. It builds either SqlParameter objects with an "@" prefix or
' OracleParameter objects with a ":" prefix, and sends them to UDB under the same procedure name.
' Results come back unchanged to the caller: a DataTable for reads, an Integer for writes, and a
' Boolean for the existence check. The class keeps no state of its own, so the methods can be
' called in any order.
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity
Imports GarviLin.Machine

Public Class MienNhiemChucVu_DAL

#Region "Contructor"

    Public Sub New()
    End Sub

#End Region

#Region "Load_MienNhiemChucVu"

    ''' <summary>
    ''' Returns the rows that sp_hrMienNhiemChucVu_Load gives for one ID_can_bo. Both branches call
    ''' the same procedure, so only the parameter class and its name prefix change with the database
    ''' type.
    ''' </summary>
    Public Function Load_MienNhiemChucVu(ByVal ID_can_bo As Integer) As DataTable

        Try
            ' Any gDBType value other than enumDBType.SQL takes the Oracle path, so a third
            ' database type would be sent Oracle parameters.
            If gDBType = enumDBType.SQL Then
                Dim prs(0) As SqlParameter
                prs(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrMienNhiemChucVu_Load", prs)
            Else
                Dim prs(0) As OracleParameter
                prs(0) = New OracleParameter(":ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrMienNhiemChucVu_Load", prs)
            End If
        Catch ex As Exception
            ' The catch does not add context or translate the error; the exception from UDB
            ' reaches the caller.
            Throw ex
        End Try

    End Function

#End Region

#Region "Load_MienNhiemChucVu_List"

    ''' <summary>
    ''' Takes no parameters, so there is nothing specific to the provider to build, and the one call
    ''' serves both database types without checking gDBType.
    ''' </summary>
    Public Function Load_MienNhiemChucVu_List() As DataTable

        Try

            Return UDB.SelectTableSP("sp_MienNhiemChucVu_Load_List")

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "Insert_MienNhiemChucVu"

    ''' <summary>
    ''' Sends all thirteen entity fields to sp_hrMienNhiemChucVu_Insert and returns the Integer that
    ''' UDB.ExecuteSP gives back.
    ''' </summary>
    Public Function Insert_MienNhiemChucVu(ByVal obj As Entity.Entity.MienNhiemChucVu) As Integer
        Try
            If gDBType = enumDBType.SQL Then
                ' In VB, prs(12) declares an upper bound, so the array has 13 slots (0 to 12). One
                ' more parameter means raising this bound and giving the new one an unused index.
                Dim prs(12) As SqlParameter
                prs(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                prs(1) = New SqlParameter("@ID_bo_nhiem_chuc_vu", obj.ID_bo_nhiem_chuc_vu)
                prs(2) = New SqlParameter("@Hinh_thuc_mien_nhiem", obj.Hinh_thuc_mien_nhiem)
                prs(3) = New SqlParameter("@So_quyet_dinh_mien_nhiem", obj.So_quyet_dinh_mien_nhiem)
                ' When the date equals Nothing (for a Date, its default value), DBNull.Value is
                ' sent so the column is stored as NULL rather than that default date. CreateDate
                ' and ModifyDate below follow the same rule.
                If obj.Ngay_quyet_dinh_mien_nhiem = Nothing Then
                    prs(4) = New SqlParameter("@Ngay_quyet_dinh_mien_nhiem", DBNull.Value)
                Else
                    prs(4) = New SqlParameter("@Ngay_quyet_dinh_mien_nhiem", obj.Ngay_quyet_dinh_mien_nhiem)
                End If

                prs(5) = New SqlParameter("@Nguoi_quyet_dinh_mien_nhiem", obj.Nguoi_quyet_dinh_mien_nhiem)
                prs(6) = New SqlParameter("@Co_quan_quyet_dinh_mien_nhiem", obj.Co_quan_quyet_dinh_mien_nhiem)
                prs(7) = New SqlParameter("@Ly_do_mien_nhiem", obj.Ly_do_mien_nhiem)
                prs(8) = New SqlParameter("@Ghi_chu_mien_nhiem", obj.Ghi_chu_mien_nhiem)
                prs(9) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                prs(10) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                If obj.CreateDate = Nothing Then
                    prs(11) = New SqlParameter("@CreateDate", DBNull.Value)
                Else
                    prs(11) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If

                If obj.ModifyDate = Nothing Then
                    prs(12) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    prs(12) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If
                Return UDB.ExecuteSP("sp_hrMienNhiemChucVu_Insert", prs)
            Else
                ' The Oracle branch passes the three date fields as they are, without the
                ' Nothing-to-DBNull substitution used in the SQL branch, so an unset date reaches
                ' the procedure as its default value.
                Dim prs(12) As OracleParameter
                prs(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                prs(1) = New OracleParameter(":ID_bo_nhiem_chuc_vu", obj.ID_bo_nhiem_chuc_vu)
                prs(2) = New OracleParameter(":Hinh_thuc_mien_nhiem", obj.Hinh_thuc_mien_nhiem)
                prs(3) = New OracleParameter(":So_quyet_dinh_mien_nhiem", obj.So_quyet_dinh_mien_nhiem)
                prs(4) = New OracleParameter(":Ngay_quyet_dinh_mien_nhiem", obj.Ngay_quyet_dinh_mien_nhiem)
                prs(5) = New OracleParameter(":Nguoi_quyet_dinh_mien_nhiem", obj.Nguoi_quyet_dinh_mien_nhiem)
                prs(6) = New OracleParameter(":Co_quan_quyet_dinh_mien_nhiem", obj.Co_quan_quyet_dinh_mien_nhiem)
                prs(7) = New OracleParameter(":Ly_do_mien_nhiem", obj.Ly_do_mien_nhiem)
                prs(8) = New OracleParameter(":Ghi_chu_mien_nhiem", obj.Ghi_chu_mien_nhiem)
                prs(9) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                prs(10) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                prs(11) = New OracleParameter(":CreateDate", obj.CreateDate)
                prs(12) = New OracleParameter(":ModifyDate", obj.ModifyDate)

                Return UDB.ExecuteSP("sp_hrMienNhiemChucVu_Insert", prs)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Update_MienNhiemChucVu"

    ''' <summary>
    ''' Same field set as the insert, plus ID_mien_nhiem_chuc_vu in slot 0 to pick the row. Every
    ''' other parameter moves up one index, so there are 14 slots (0 to 13).
    ''' </summary>
    Public Function Update_MienNhiemChucVu(ByVal obj As Entity.Entity.MienNhiemChucVu) As Integer
        Try
            If gDBType = enumDBType.SQL Then
                Dim prs(13) As SqlParameter

                prs(0) = New SqlParameter("@ID_mien_nhiem_chuc_vu", obj.ID_mien_nhiem_chuc_vu)
                prs(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                prs(2) = New SqlParameter("@ID_bo_nhiem_chuc_vu", obj.ID_bo_nhiem_chuc_vu)
                prs(3) = New SqlParameter("@Hinh_thuc_mien_nhiem", obj.Hinh_thuc_mien_nhiem)
                prs(4) = New SqlParameter("@So_quyet_dinh_mien_nhiem", obj.So_quyet_dinh_mien_nhiem)
                ' Unset dates become DBNull here as well, in slots 5, 12 and 13 instead of the
                ' insert's 4, 11 and 12.
                If obj.Ngay_quyet_dinh_mien_nhiem = Nothing Then
                    prs(5) = New SqlParameter("@Ngay_quyet_dinh_mien_nhiem", DBNull.Value)
                Else
                    prs(5) = New SqlParameter("@Ngay_quyet_dinh_mien_nhiem", obj.Ngay_quyet_dinh_mien_nhiem)
                End If

                prs(6) = New SqlParameter("@Nguoi_quyet_dinh_mien_nhiem", obj.Nguoi_quyet_dinh_mien_nhiem)
                prs(7) = New SqlParameter("@Co_quan_quyet_dinh_mien_nhiem", obj.Co_quan_quyet_dinh_mien_nhiem)
                prs(8) = New SqlParameter("@Ly_do_mien_nhiem", obj.Ly_do_mien_nhiem)
                prs(9) = New SqlParameter("@Ghi_chu_mien_nhiem", obj.Ghi_chu_mien_nhiem)
                prs(10) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                prs(11) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                If obj.CreateDate = Nothing Then
                    prs(12) = New SqlParameter("@CreateDate", DBNull.Value)
                Else
                    prs(12) = New SqlParameter("@CreateDate", obj.CreateDate)
                End If

                If obj.ModifyDate = Nothing Then
                    prs(13) = New SqlParameter("@ModifyDate", DBNull.Value)
                Else
                    prs(13) = New SqlParameter("@ModifyDate", obj.ModifyDate)
                End If
                Return UDB.ExecuteSP("sp_hrMienNhiemChucVu_Update", prs)
            Else
                Dim prs(13) As OracleParameter

                prs(0) = New OracleParameter(":ID_mien_nhiem_chuc_vu", obj.ID_mien_nhiem_chuc_vu)
                prs(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                prs(2) = New OracleParameter(":ID_bo_nhiem_chuc_vu", obj.ID_bo_nhiem_chuc_vu)
                prs(3) = New OracleParameter(":Hinh_thuc_mien_nhiem", obj.Hinh_thuc_mien_nhiem)
                prs(4) = New OracleParameter(":So_quyet_dinh_mien_nhiem", obj.So_quyet_dinh_mien_nhiem)
                prs(5) = New OracleParameter(":Ngay_quyet_dinh_mien_nhiem", obj.Ngay_quyet_dinh_mien_nhiem)
                prs(6) = New OracleParameter(":Nguoi_quyet_dinh_mien_nhiem", obj.Nguoi_quyet_dinh_mien_nhiem)
                prs(7) = New OracleParameter(":Co_quan_quyet_dinh_mien_nhiem", obj.Co_quan_quyet_dinh_mien_nhiem)
                prs(8) = New OracleParameter(":Ly_do_mien_nhiem", obj.Ly_do_mien_nhiem)
                prs(9) = New OracleParameter(":Ghi_chu_mien_nhiem", obj.Ghi_chu_mien_nhiem)
                prs(10) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                prs(11) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                prs(12) = New OracleParameter(":CreateDate", obj.CreateDate)
                prs(13) = New OracleParameter(":ModifyDate", obj.ModifyDate)

                Return UDB.ExecuteSP("sp_hrMienNhiemChucVu_Update", prs)

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Delete_MienNhiemChucVu"

    ''' <summary>
    ''' Deletes by the record's own key, ID_mien_nhiem_chuc_vu, not by ID_can_bo. It returns
    ''' whatever Integer ExecuteSP reports.
    ''' </summary>
    Public Function Delete_MienNhiemChucVu(ByVal ID_mien_nhiem_chuc_vu As Integer) As Integer
        Try
            If gDBType = enumDBType.SQL Then
                Dim prs(0) As SqlParameter
                prs(0) = New SqlParameter("@ID_mien_nhiem_chuc_vu", ID_mien_nhiem_chuc_vu)
                Return UDB.ExecuteSP("sp_hrMienNhiemChucVu_Delete", prs)
            Else
                Dim prs(0) As OracleParameter
                prs(0) = New OracleParameter(":ID_mien_nhiem_chuc_vu", ID_mien_nhiem_chuc_vu)
                Return UDB.ExecuteSP("sp_hrMienNhiemChucVu_Delete", prs)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Check exists"

    ''' <summary>
    ''' The existence check is keyed on ID_bo_nhiem_chuc_vu, not on this record's own ID. It tells
    ''' whether any MienNhiemChucVu row already refers to that value.
    ''' </summary>
    Public Function CheckExist_MienNhiemChucVu(ByVal ID_bo_nhiem_chuc_vu As Integer) As Boolean
        Try
            If gDBType = enumDBType.SQL Then
                Dim prs(0) As SqlParameter
                prs(0) = New SqlParameter("@ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrMienNhiemChucVu_CheckExist", prs)
                ' Only the row count matters. One or more rows gives True and zero rows gives
                ' False; column contents are ignored.
                If (dt.Rows.Count > 0) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim prs(0) As OracleParameter
                prs(0) = New OracleParameter(":ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrMienNhiemChucVu_CheckExist", prs)
                If (dt.Rows.Count > 0) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
