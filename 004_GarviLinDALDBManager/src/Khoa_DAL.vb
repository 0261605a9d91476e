' Runs stored procedures for Khoa records: list, insert, update, delete, and two existence checks,
' all through UDB. Each method that takes parameters builds them for the provider chosen by the
' global gDBType. A value of 0 uses SqlClient parameters named with "@", and any other value uses
' OracleClient parameters named with ":". Both branches call the same procedure name. Results come
' back as a DataTable, as the integer from UDB.ExecuteSP, or as a row count, and no state is kept
' between calls.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Public Class Khoa_DAL

    ''' <summary>
    ''' Returns the table from sp_svKhoa_Load_List as is; the call takes no parameters, so it needs
    ''' no provider branch.
    ''' </summary>
    Public Function Load_Khoa_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svKhoa_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the three fields of obj and returns whatever integer UDB.ExecuteSP reports for
    ''' sp_svKhoa_Insert; no ID is passed to the insert procedure.
    ''' </summary>
    Public Function Insert_Khoa(ByVal obj As Khoa) As Integer
        Try
            If gDBType = 0 Then


                ' New SqlParameter(2) gives an upper bound of 2, so the array has three slots,
                ' indexes 0 to 2, one for each field.
                Dim Sqlpar As SqlParameter() = New SqlParameter(2) {}
                Sqlpar(0) = New SqlParameter("@Ma_khoa", obj.Ma_khoa)
                Sqlpar(1) = New SqlParameter("@Ten_khoa", obj.Ten_khoa)
                Sqlpar(2) = New SqlParameter("@Ten_khoa_en", obj.Ten_khoa_en)

                Return UDB.ExecuteSP("sp_svKhoa_Insert", Sqlpar)
            Else

                Dim Sqlpar As OracleParameter() = New OracleParameter(2) {}
                Sqlpar(0) = New OracleParameter(":Ma_khoa", obj.Ma_khoa)
                Sqlpar(1) = New OracleParameter(":Ten_khoa", obj.Ten_khoa)
                Sqlpar(2) = New OracleParameter(":Ten_khoa_en", obj.Ten_khoa_en)

                Return UDB.ExecuteSP("sp_svKhoa_Insert", Sqlpar)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the same fields as Insert_Khoa with ID_khoa placed first, so the array needs four
    ''' slots (upper bound 3).
    ''' </summary>
    Public Function Update_Khoa(ByVal obj As Khoa, ByVal ID_khoa As Integer) As Integer
        Try
            If gDBType = 0 Then

                Dim Sqlpar As SqlParameter() = New SqlParameter(3) {}
                Sqlpar(0) = New SqlParameter("@ID_khoa", ID_khoa)
                Sqlpar(1) = New SqlParameter("@Ma_khoa", obj.Ma_khoa)
                Sqlpar(2) = New SqlParameter("@Ten_khoa", obj.Ten_khoa)
                Sqlpar(3) = New SqlParameter("@Ten_khoa_en", obj.Ten_khoa_en)

                Return UDB.ExecuteSP("sp_svKhoa_Update", Sqlpar)
            Else

                Dim Sqlpar As OracleParameter() = New OracleParameter(3) {}
                Sqlpar(0) = New OracleParameter(":ID_khoa", ID_khoa)
                Sqlpar(1) = New OracleParameter(":Ma_khoa", obj.Ma_khoa)
                Sqlpar(2) = New OracleParameter(":Ten_khoa", obj.Ten_khoa)
                Sqlpar(3) = New OracleParameter(":Ten_khoa_en", obj.Ten_khoa_en)

                Return UDB.ExecuteSP("sp_svKhoa_Update", Sqlpar)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only ID_khoa is sent, as one parameter object rather than an array.
    ''' </summary>
    Public Function Delete_Khoa(ByVal ID_khoa As Integer) As Integer
        Try
            If gDBType = 0 Then

                Dim Sqlpar As SqlParameter
                Sqlpar = New SqlParameter("@ID_khoa", ID_khoa)

                Return UDB.ExecuteSP("sp_svKhoa_Delete", Sqlpar)
            Else

                Dim Sqlpar As OracleParameter
                Sqlpar = New OracleParameter(":ID_khoa", ID_khoa)

                Return UDB.ExecuteSP("sp_svKhoa_Delete", Sqlpar)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows that sp_svKhoa_CheckExist returns for Ma_khoa; 0 means the procedure
    ''' returned no rows.
    ''' </summary>
    Public Function CheckExist_Khoa(ByVal Ma_khoa As String) As Integer
        Try
            Dim dt As New DataTable

            If gDBType = 0 Then
                Dim Sqlpar As SqlParameter
                Sqlpar = New SqlParameter("@Ma_khoa", Ma_khoa)

                Return UDB.SelectTableSP("sp_svKhoa_CheckExist", Sqlpar).Rows.Count
            Else
                Dim Sqlpar As OracleParameter
                Sqlpar = New OracleParameter(":Ma_khoa", Ma_khoa)

                Return UDB.SelectTableSP("sp_svKhoa_CheckExist", Sqlpar).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts rows the same way, keyed by ID_khoa, against sp_svKhoa_DaTaoLop_CheckExist; for
    ''' example, two matching rows return 2.
    ''' </summary>
    Public Function CheckExist_Khoa_DaTaoLop(ByVal ID_khoa As Integer) As Integer
        Try
            Dim dt As New DataTable

            If gDBType = 0 Then
                Dim Sqlpar As SqlParameter
                Sqlpar = New SqlParameter("@ID_khoa", ID_khoa)

                Return UDB.SelectTableSP("sp_svKhoa_DaTaoLop_CheckExist", Sqlpar).Rows.Count
            Else
                Dim Sqlpar As OracleParameter
                Sqlpar = New OracleParameter(":ID_khoa", ID_khoa)

                Return UDB.SelectTableSP("sp_svKhoa_DaTaoLop_CheckExist", Sqlpar).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
