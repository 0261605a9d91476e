' Reads and writes living-cost support records by calling sp_svDanhSachHoTroSinhHoatPhi_* stored
' procedures. Each method packs its arguments or entity fields into named SqlParameter objects and
' hands them to UDB.SelectTableSP for reads or UDB.ExecuteSP for writes, returning that result
' unchanged. Records are keyed by student, term, school year and month, or by ID_ho_tro_SHP. The
' three list loaders build SQL Server parameters whatever gDBType holds, while the other methods
' act only when gDBType is SQL_SERVER.
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
Public Class DanhSachHoTroSinhHoatPhi_DAL

    ''' <summary>
    ''' Returns the table for one student. When gDBType is not SQL_SERVER the If block is skipped
    ''' and the function ends without a Return, so VB yields Nothing and callers must handle a null
    ''' table.
    ''' </summary>
    Public Function Load_DanhSachHoTroSinhHoatPhi(ByVal ID_sv As Integer) As DataTable
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                Return UDB.SelectTableSP("sp_svDanhSachHoTroSinhHoatPhi_Load", params)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Has no gDBType check, so it always sends SqlParameter values. The classes, term, year and
    ''' month go to the _ChuaDuyet procedure, with dsID_lop passed through as one string that is not
    ''' parsed here.
    ''' </summary>
    Public Function Load_DanhSachHoTroSinhHoatPhi_ChuaDuyet_List(ByVal dsID_lop As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Thang As Integer) As DataTable
        Try
            ' params(3) gives indices 0 to 3, four slots. SqlClient matches stored-procedure
            ' parameters by name, so each name must equal one the procedure declares.
            Dim params(3) As SqlParameter
            params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(2) = New SqlParameter("@dsID_lop", dsID_lop)
            params(3) = New SqlParameter("@Thang", Thang)

            Return UDB.SelectTableSP("sp_svDanhSachHoTroSinhHoatPhi_Load_ChuaDuyet", params)


        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same as the _ChuaDuyet loader but without the month filter, calling the _DaDuyet procedure.
    ''' </summary>
    Public Function Load_DanhSachHoTroSinhHoatPhi_DaDuyet_List(ByVal dsID_lop As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(2) = New SqlParameter("@dsID_lop", dsID_lop)

            Return UDB.SelectTableSP("sp_svDanhSachHoTroSinhHoatPhi_Load_DaDuyet", params)


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Differs from the _DaDuyet loader only in the procedure it names.
    ''' </summary>
    Public Function Load_DanhSachHoTroSinhHoatPhi_List(ByVal dsID_lop As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            params(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            params(2) = New SqlParameter("@dsID_lop", dsID_lop)

            Return UDB.SelectTableSP("sp_svDanhSachHoTroSinhHoatPhi_Load_List", params)


        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Writes one record from seven entity fields, indices 0 to 6 of params(6). Outside SQL_SERVER
    ''' it returns 0, the Integer default, without touching the database.
    ''' </summary>
    Public Function Insert_DanhSachHoTroSinhHoatPhi(ByVal obj As DanhSachHoTroSinhHoatPhi) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(6) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                params(3) = New SqlParameter("@Thang", obj.Thang)
                params(4) = New SqlParameter("@So_tien_sinh_hoat_phi", obj.So_tien_sinh_hoat_phi)
                params(5) = New SqlParameter("@Nhan_tien", obj.Nhan_tien)
                params(6) = New SqlParameter("@Nguoi_duyet", obj.Nguoi_duyet)
                Return UDB.ExecuteSP("sp_svDanhSachHoTroSinhHoatPhi_Insert", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Changes only the amount of the row keyed by ID_ho_tro_SHP. Every other field of obj is
    ''' ignored, so edits to student, term or month are not saved by this call.
    ''' </summary>
    Public Function Update_DanhSachHoTroSinhHoatPhi(ByVal obj As DanhSachHoTroSinhHoatPhi, ByVal ID_ho_tro_SHP As Integer) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_ho_tro_SHP", ID_ho_tro_SHP)
                params(1) = New SqlParameter("@So_tien_sinh_hoat_phi", obj.So_tien_sinh_hoat_phi)
                Return UDB.ExecuteSP("sp_svDanhSachHoTroSinhHoatPhi_Update", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by the same four-part key that CheckExist_DanhSachHoTroSinhHoatPhi tests, so both
    ''' calls can take identical arguments.
    ''' </summary>
    Public Function Delete_DanhSachHoTroSinhHoatPhi(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Thang As Integer) As Integer
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@Thang", Thang)
                Return UDB.ExecuteSP("sp_svDanhSachHoTroSinhHoatPhi_Delete", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExist_DanhSachHoTroSinhHoatPhi(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Thang As Integer) As Boolean
        Try
            If gDBType = DBMS_TYPE.SQL_SERVER Then
                Dim params(3) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                params(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                params(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                params(3) = New SqlParameter("@Thang", Thang)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svDanhSachHoTroSinhHoatPhi_CheckExist", params)
                ' Any row means the record exists and zero rows means it does not. Outside
                ' SQL_SERVER the function falls through and returns False, the Boolean default,
                ' without running a query.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
