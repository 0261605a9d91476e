' Data access for DanhSachNoTotNghiepKhac records, each identified by the pair of a student ID and
' an ID_loai_no_khac value. The list loaders take dsID_lop as a single string and return a
' DataTable from UDB.SelectTableSP. The existence check reduces a result set to 1 or 0. Insert,
' update and delete go through UDB.ExecuteSP and return its Integer. Each method picks SQL Server
' or Oracle parameter types from gDBType. Exceptions are caught and thrown again to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Public Class DanhSachNoTotNghiepKhac_DAL
    ''' <summary>
    ''' Filters by the class-ID string and one ID_loai_no_khac value. The string is passed through
    ''' as is, so any splitting of it happens in the stored procedure.
    ''' </summary>
    Public Function Load_DanhSachNoTotNghiepKhac_List(ByVal dsID_lop As String, ByVal ID_loai_no_khac As Integer) As DataTable
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@dsID_lop", dsID_lop)
                params(1) = New SqlParameter("@ID_loai_no_khac", ID_loai_no_khac)
                Return UDB.SelectTableSP("sp_svDanhSachNoTotNghiepKhac_Load_List", params)
            Else
                Dim params(1) As OracleParameter
                params(0) = New OracleParameter(":dsID_lop", dsID_lop)
                params(1) = New OracleParameter(":ID_loai_no_khac", ID_loai_no_khac)
                Return UDB.SelectTableSP("sp_svDanhSachNoTotNghiepKhac_Load_List", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same as the filtered list but without the ID_loai_no_khac value, so it returns every kind
    ''' for the given classes.
    ''' </summary>
    Public Function Load_DanhSachNoTotNghiepKhac_List_All(ByVal dsID_lop As String) As DataTable
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(0) As SqlParameter
                params(0) = New SqlParameter("@dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svDanhSachNoTotNghiepKhac_Load_List_All", params)
            Else
                Dim params(0) As OracleParameter
                params(0) = New OracleParameter(":ID_lops", dsID_lop)
                Return UDB.SelectTableSP("sp_svDanhSachNoTotNghiepKhac_Load_List_All", params)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Runs the check procedure for the student and ID_loai_no_khac pair and collapses the row
    ''' count to a flag. Zero rows returns 0, and any positive count, whether 1 or 5, returns 1.
    ''' </summary>
    Public Function DanhSachNoTotNghiepKhac_CheckExits(ByVal ID_sv As Integer, ByVal ID_loai_no_khac As Integer) As Integer
        Dim dt As New DataTable
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                params(1) = New SqlParameter("@ID_loai_no_khac", ID_loai_no_khac)

                dt = UDB.SelectTableSP("sp_svDanhSachNoTotNghiepKhac_CheckExits", params)
                If dt.Rows.Count > 0 Then
                    Return 1
                Else
                    Return 0
                End If

            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends five values including CreateUserName. The result is the ExecuteSP return value.
    ''' </summary>
    Public Function Insert_DanhSachNoTotNghiepKhac(ByVal obj As DanhSachNoTotNghiepKhac) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(1) = New SqlParameter("@ID_loai_no_khac", obj.ID_loai_no_khac)
                params(2) = New SqlParameter("@Noi_dung", obj.Noi_dung)
                params(3) = New SqlParameter("@Ly_do", obj.Ly_do)
                params(4) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_svDanhSachNoTotNghiepKhac_Insert", params)
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes no separate key argument. The record is identified only by the ID_sv and
    ''' ID_loai_no_khac values inside obj, and the parameter list is identical to
    ''' Insert_DanhSachNoTotNghiepKhac's, sent to the update procedure instead.
    ''' </summary>
    Public Function Update_DanhSachNoTotNghiepKhac(ByVal obj As DanhSachNoTotNghiepKhac) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(4) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", obj.ID_sv)
                params(1) = New SqlParameter("@ID_loai_no_khac", obj.ID_loai_no_khac)
                params(2) = New SqlParameter("@Noi_dung", obj.Noi_dung)
                params(3) = New SqlParameter("@Ly_do", obj.Ly_do)
                params(4) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                Return UDB.ExecuteSP("sp_svDanhSachNoTotNghiepKhac_Update", params)
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by the same student and ID_loai_no_khac pair used by the existence check, with both
    ''' database branches passing the values in the same order.
    ''' </summary>
    Public Function Delete_DanhSachNoTotNghiepKhac(ByVal ID_sv As Integer, ByVal ID_loai_no_khac As Integer) As Integer
        Try
            If gDBType = EduConnType.SqlServer Then
                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@ID_sv", ID_sv)
                params(1) = New SqlParameter("@ID_loai_no_khac", ID_loai_no_khac)

                Return UDB.ExecuteSP("sp_svDanhSachNoTotNghiepKhac_Delete", params)
            Else
                Dim params(1) As OracleParameter
                params(0) = New OracleParameter(":ID_sv", ID_sv)
                params(1) = New OracleParameter(":ID_loai_no_khac", ID_loai_no_khac)
                Return UDB.ExecuteSP("sp_svDanhSachNoTotNghiepKhac_Delete", params)

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
