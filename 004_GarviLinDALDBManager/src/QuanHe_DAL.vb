' Wraps the stored procedures for one lookup table. Each method builds a parameter array for
' whichever provider gDBType selects and hands it to UDB, which returns either a DataTable or an
' Integer. No state is kept between calls, so the methods can be called in any order. Load, update
' and delete take the row ID from the caller, while insert and the existence check use only the
' text value.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Public Class QuanHe_DAL
    'Load thông tin quan hệ
    Function Load_QuanHe(ByVal ID_quan_he As Integer) As DataTable
        Try
            ' Any gDBType other than DBType.SQL takes the Oracle branch. Both branches pass the
            ' same value and differ only in the "@" or ":" name prefix each provider uses.
            If gDBType = DBType.SQL Then
                ' The number in the declaration is the upper index, so (0) gives a one-slot array.
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_quan_he", ID_quan_he)
                Return UDB.SelectTableSP("sp_hrQuanHe_Load", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_quan_he", ID_quan_he)
                Return UDB.SelectTableSP("sp_hrQuanHe_Load", v_OraParams)
            End If

        Catch ex As Exception
            ' Throw ex rethrows the same exception object, but its stack trace restarts at this
            ' line.
            Throw ex
        End Try
    End Function
    'Load danh sách quan hệ
    Function Load_QuanHe_List() As DataTable
        Try
            ' The list procedure takes no parameters, so this one call serves both database types
            ' without a branch.
            Return UDB.SelectTableSP("sp_hrQuanHe_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Function Insert_QuanHe(ByVal obj As QuanHe) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@Quan_he", obj.Quan_he)
                Return UDB.ExecuteSP("sp_hrQuanHe_Insert", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":Quan_he", obj.Quan_he)
                Return UDB.ExecuteSP("sp_hrQuanHe_Insert", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The ID arrives as a separate argument, so only Quan_he is read from obj.
    ''' </summary>
    Function Update_QuanHe(ByVal obj As QuanHe, ByVal ID_quan_he As Integer) As Integer
        Try
            If gDBType = DBType.SQL Then
                ' Upper bound 1 gives two slots, with the ID at 0 and the new text at 1. Adding a
                ' parameter means raising this bound in both branches.
                Dim v_SqlParams(1) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_quan_he", ID_quan_he)
                v_SqlParams(1) = New SqlParameter("@Quan_he", obj.Quan_he)
                Return UDB.ExecuteSP("sp_hrQuanHe_Update", v_SqlParams)
            Else
                Dim v_OraParams(1) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_quan_he", ID_quan_he)
                v_OraParams(1) = New OracleParameter(":Quan_he", obj.Quan_he)
                Return UDB.ExecuteSP("sp_hrQuanHe_Update", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Function Delete_QuanHe(ByVal ID_quan_he As Integer) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_quan_he", ID_quan_he)
                Return UDB.ExecuteSP("sp_hrQuanHe_Delete", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_quan_he", ID_quan_he)
                Return UDB.ExecuteSP("sp_hrQuanHe_Delete", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Function CheckExist_QuanHe(ByVal Quan_he As String) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@Quan_he", Quan_he)
                ' Returns how many rows the procedure yields for the text, so 0 means no match,
                ' and two matching rows would give 2 rather than 1.
                Return UDB.SelectTableSP("sp_hrQuanHe_CheckExist", v_SqlParams).Rows.Count
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":Quan_he", Quan_he)
                Return UDB.SelectTableSP("sp_hrQuanHe_CheckExist", v_OraParams).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
