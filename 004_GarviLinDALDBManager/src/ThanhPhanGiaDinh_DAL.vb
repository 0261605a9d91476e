' Runs one lookup table's stored procedures for load, list, insert, update, delete and existence
' check, using SqlParameter or OracleParameter as gDBType directs. Values go from the caller
' straight into the parameter array and then to UDB, whose DataTable or Integer result is returned
' unchanged, except that the existence check reduces its table to a row count. No member state is
' shared, so calls need no particular order. Exceptions pass back up through a catch-and-rethrow
' in each method.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Public Class ThanhPhanGiaDinh_DAL
    'Load thông tin thành phần gia đình
    Function Load_ThanhPhanGiaDinh(ByVal ID_thanh_phan_gia_dinh As Integer) As DataTable
        Try
            ' Only DBType.SQL picks the SqlClient path, and every other value falls to
            ' OracleClient. The names differ only by the "@" or ":" prefix.
            If gDBType = DBType.SQL Then
                ' (0) is an upper bound, so the array has one element.
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_thanh_phan_gia_dinh", ID_thanh_phan_gia_dinh)
                Return UDB.SelectTableSP("sp_hrThanhPhanGiaDinh_Load", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_thanh_phan_gia_dinh", ID_thanh_phan_gia_dinh)
                Return UDB.SelectTableSP("sp_hrThanhPhanGiaDinh_Load", v_OraParams)
            End If

        Catch ex As Exception
            ' Rethrowing with Throw ex leaves the exception type unchanged but restarts its stack
            ' trace at this method.
            Throw ex
        End Try
    End Function
    'Load danh sách thành phần gia đình
    Function Load_ThanhPhanGiaDinh_List() As DataTable
        Try
            ' The list call has no parameters, so it is shared by both providers.
            Return UDB.SelectTableSP("sp_hrThanhPhanGiaDinh_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only the text field is sent, so any ID on obj is not used here.
    ''' </summary>
    Function Insert_ThanhPhanGiaDinh(ByVal obj As ThanhPhanGiaDinh) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@Thanh_phan_gia_dinh", obj.Thanh_phan_gia_dinh)
                Return UDB.ExecuteSP("sp_hrThanhPhanGiaDinh_Insert", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":Thanh_phan_gia_dinh", obj.Thanh_phan_gia_dinh)
                Return UDB.ExecuteSP("sp_hrThanhPhanGiaDinh_Insert", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The row is picked by the separate ID argument, while obj contributes only its text field.
    ''' </summary>
    Function Update_ThanhPhanGiaDinh(ByVal obj As ThanhPhanGiaDinh, ByVal ID_thanh_phan_gia_dinh As Integer) As Integer
        Try
            If gDBType = DBType.SQL Then
                ' Two slots (bound 1): the ID at index 0 and the text at index 1. Changing the
                ' count needs the same change in the Oracle branch.
                Dim v_SqlParams(1) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_thanh_phan_gia_dinh", ID_thanh_phan_gia_dinh)
                v_SqlParams(1) = New SqlParameter("@Thanh_phan_gia_dinh", obj.Thanh_phan_gia_dinh)
                Return UDB.ExecuteSP("sp_hrThanhPhanGiaDinh_Update", v_SqlParams)
            Else
                Dim v_OraParams(1) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_thanh_phan_gia_dinh", ID_thanh_phan_gia_dinh)
                v_OraParams(1) = New OracleParameter(":Thanh_phan_gia_dinh", obj.Thanh_phan_gia_dinh)
                Return UDB.ExecuteSP("sp_hrThanhPhanGiaDinh_Update", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Function Delete_ThanhPhanGiaDinh(ByVal ID_thanh_phan_gia_dinh As Integer) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@ID_thanh_phan_gia_dinh", ID_thanh_phan_gia_dinh)
                Return UDB.ExecuteSP("sp_hrThanhPhanGiaDinh_Delete", v_SqlParams)
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":ID_thanh_phan_gia_dinh", ID_thanh_phan_gia_dinh)
                Return UDB.ExecuteSP("sp_hrThanhPhanGiaDinh_Delete", v_OraParams)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Matching is by the text value passed in, not by ID.
    ''' </summary>
    Function CheckExist_ThanhPhanGiaDinh(ByVal Thanh_phan_gia_dinh As String) As Integer
        Try
            If gDBType = DBType.SQL Then
                Dim v_SqlParams(0) As SqlParameter
                v_SqlParams(0) = New SqlParameter("@Thanh_phan_gia_dinh", Thanh_phan_gia_dinh)
                ' The count of returned rows is the result, so 0 means absent and, say, 2 means
                ' the procedure found two rows.
                Return UDB.SelectTableSP("sp_hrThanhPhanGiaDinh_CheckExist", v_SqlParams).Rows.Count
            Else
                Dim v_OraParams(0) As OracleParameter
                v_OraParams(0) = New OracleParameter(":Thanh_phan_gia_dinh", Thanh_phan_gia_dinh)
                Return UDB.SelectTableSP("sp_hrThanhPhanGiaDinh_CheckExist", v_OraParams).Rows.Count
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
