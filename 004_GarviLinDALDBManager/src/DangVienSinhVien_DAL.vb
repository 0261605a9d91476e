' Reads and writes the per-student records kept by the sp_svDanhSachDangVienSinhVien stored
' procedures, one procedure for each operation. List loading and the existence check always build
' SqlParameter arrays. Insert, update and delete choose between SqlParameter with @ names and
' OracleParameter with : names according to the global gDBType. Every method hands its parameter
' array to UDB.SelectTableSP or UDB.ExecuteSP, returns that result, and rethrows any exception to
' the caller.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class DangVienSinhVien_DAL

    Public Function Load_DangVienSinhVien_List(ByVal dsID_lop As String) As DataTable
        Try
            ' The argument is a single string of class IDs bound to @ID_lops, a different name
            ' from the @dsID_lop used by other classes, so the name must match what this procedure
            ' declares.
            Dim arrP(0) As SqlParameter
            arrP(0) = New SqlParameter("@ID_lops", dsID_lop)
            Return UDB.SelectTableSP("sp_svDanhSachDangVienSinhVien_Load_List", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExit_DangVienSinhVien(ByVal ID_sv As Integer) As Boolean
        Try
            Dim arrP(0) As SqlParameter
            arrP(0) = New SqlParameter("@ID_sv", ID_sv)
            Dim dt As DataTable
            dt = UDB.SelectTableSP("sp_svDanhSachDangVienSinhVien_CheckExist", arrP)
            ' The student counts as present when the check procedure returns at least one row; an
            ' empty table gives False.
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_DangVienSinhVien(ByVal obj As DangVienSinhVien) As Integer
        Try
            ' Any gDBType other than SQLSERVER falls to the Oracle branch, which calls the same
            ' procedure name with colon-prefixed parameters.
            If gDBType = Enumeration.DBType.SQLSERVER Then
                Dim arrP(2) As SqlParameter
                arrP(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                arrP(1) = New SqlParameter("@Doi_tuong_dang", obj.Doi_tuong_dang)
                ' A date equal to Nothing (the type's default value) is sent as DBNull, so the
                ' column is left empty instead of holding that default; the Oracle branch below
                ' passes the value as it is.
                If obj.Ngay_ket_nap_dang = Nothing Then
                    arrP(2) = New SqlParameter("@Ngay_ket_nap_dang", DBNull.Value)
                Else
                    arrP(2) = New SqlParameter("@Ngay_ket_nap_dang", obj.Ngay_ket_nap_dang)
                End If
                Return UDB.ExecuteSP("sp_svDanhSachDangVienSinhVien_Insert", arrP)
            Else
                Dim arrP(2) As OracleParameter
                arrP(0) = New OracleParameter(":ID_sv", obj.ID_sv)
                arrP(1) = New OracleParameter(":Doi_tuong_dang", obj.Doi_tuong_dang)
                arrP(2) = New OracleParameter(":Ngay_ket_nap_dang", obj.Ngay_ket_nap_dang)
                Return UDB.ExecuteSP("sp_svDanhSachDangVienSinhVien_Insert", arrP)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Update_DangVienSinhVien(ByVal obj As DangVienSinhVien, ByVal ID_sv As Integer) As Integer
        Try
            If gDBType = Enumeration.DBType.SQLSERVER Then
                Dim arrP(2) As SqlParameter
                ' The target row is chosen by the ID_sv argument, not obj.ID_sv, so the object's
                ' own ID is ignored for SQL Server and Oracle alike.
                arrP(0) = New SqlParameter("@ID_sv", ID_sv)
                arrP(1) = New SqlParameter("@Doi_tuong_dang", obj.Doi_tuong_dang)
                If obj.Ngay_ket_nap_dang = Nothing Then
                    arrP(2) = New SqlParameter("@Ngay_ket_nap_dang", DBNull.Value)
                Else
                    arrP(2) = New SqlParameter("@Ngay_ket_nap_dang", obj.Ngay_ket_nap_dang)
                End If
                Return UDB.ExecuteSP("sp_svDanhSachDangVienSinhVien_Update", arrP)
            Else
                Dim arrP(2) As OracleParameter
                arrP(0) = New OracleParameter(":ID_sv", ID_sv)
                arrP(1) = New OracleParameter(":Doi_tuong_dang", obj.Doi_tuong_dang)
                arrP(2) = New OracleParameter(":Ngay_ket_nap_dang", obj.Ngay_ket_nap_dang)
                Return UDB.ExecuteSP("sp_svDanhSachDangVienSinhVien_Update", arrP)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_DangVienSinhVien(ByVal ID_sv As Integer) As Integer
        Try
            ' Delete needs only the student ID; the integer returned is whatever UDB.ExecuteSP
            ' reports.
            If gDBType = Enumeration.DBType.SQLSERVER Then
                Dim arrP(0) As SqlParameter
                arrP(0) = New SqlParameter("@ID_sv", ID_sv)
                Return UDB.ExecuteSP("sp_svDanhSachDangVienSinhVien_Delete", arrP)
            Else
                Dim arrP(0) As OracleParameter
                arrP(0) = New OracleParameter(":ID_sv", ID_sv)
                Return UDB.ExecuteSP("sp_svDanhSachDangVienSinhVien_Delete", arrP)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
