' Reads and writes TinhTrangHonNhan rows through stored procedures named sp_hrTinhTrangHonNhan_*.
' It can load one row by ID, load the full list, insert, update, delete, and check whether a given
' Tinh_trang_hon_nhan value exists. Every method except Load_TinhTrangHonNhan_List branches on the
' global gDBType, building @-prefixed SqlParameters for SQL Server and :-prefixed OracleParameters
' otherwise, and then calls UDB. Insert sends only the Tinh_trang_hon_nhan value, while Update and
' Delete identify the row by a separate ID_tinh_trang_hon_nhan argument. No state is kept between
' calls.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Public Class TinhTrangHonNhan_DAL
    Public Function Load_TinhTrangHonNhan(ByVal ID_tinh_trang_hon_nhan As Integer) As DataTable
        Try
            If gDBType = GlobalVN.DBType.SQLServer Then
                Dim arParam(0) As SqlParameter
                arParam(0) = New SqlParameter("@ID_tinh_trang_hon_nhan", ID_tinh_trang_hon_nhan)
                Return UDB.SelectTableSP("sp_hrTinhTrangHonNhan_Load", arParam)
            Else : 
                Dim arParam(0) As OracleParameter
                arParam(0) = New OracleParameter(":ID_tinh_trang_hon_nhan", ID_tinh_trang_hon_nhan)
                    Return UDB.SelectTableSP("sp_hrTinhTrangHonNhan_Load", arParam)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Load_TinhTrangHonNhan_List() As DataTable
        Try
            ' No parameter array is passed, so one call serves either database type and no gDBType
            ' check is needed.
            Return UDB.SelectTableSP("sp_hrTinhTrangHonNhan_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Insert_TinhTrangHonNhan(ByVal obj As GarviLin.Entity.Entity.TinhTrangHonNhan) As Integer
        Try
            If gDBType = GlobalVN.DBType.SQLServer Then
                Dim arParam(0) As SqlParameter
                arParam(0) = New SqlParameter("@Tinh_trang_hon_nhan", obj.Tinh_trang_hon_nhan)


                Return UDB.ExecuteSP("sp_hrTinhTrangHonNhan_Insert", arParam)
            Else : 
                Dim arParam(0) As OracleParameter
                arParam(0) = New OracleParameter(":Tinh_trang_hon_nhan", obj.Tinh_trang_hon_nhan)
              
                    Return UDB.ExecuteSP("sp_hrTinhTrangHonNhan_Insert", arParam)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The key arrives as its own argument, not from obj, so the caller must supply the ID of the
    ''' row to change. obj contributes only the new Tinh_trang_hon_nhan value.
    ''' </summary>
    Public Function Update_TinhTrangHonNhan(ByVal obj As GarviLin.Entity.Entity.TinhTrangHonNhan, ByVal ID_tinh_trang_hon_nhan As Integer) As Integer
        Try
            If gDBType = GlobalVN.DBType.SQLServer Then
                Dim arParam(1) As SqlParameter
                arParam(0) = New SqlParameter("@ID_tinh_trang_hon_nhan", ID_tinh_trang_hon_nhan)
                arParam(1) = New SqlParameter("@Tinh_trang_hon_nhan", obj.Tinh_trang_hon_nhan)

                Return UDB.ExecuteSP("sp_hrTinhTrangHonNhan_Update", arParam)
            Else : 
                Dim arParam(1) As OracleParameter
                arParam(0) = New OracleParameter(":ID_tinh_trang_hon_nhan", ID_tinh_trang_hon_nhan)
                arParam(1) = New OracleParameter(":Tinh_trang_hon_nhan", obj.Tinh_trang_hon_nhan)
                 
                    Return UDB.ExecuteSP("sp_hrTinhTrangHonNhan_Update", arParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
'Delete
    Public Function Delete_TinhTrangHonNhan(ByVal ID_tinh_trang_hon_nhan As Integer) As Integer
        Try
            If gDBType = GlobalVN.DBType.SQLServer Then
                Dim arParam(0) As SqlParameter
                arParam(0) = New SqlParameter("@ID_tinh_trang_hon_nhan", ID_tinh_trang_hon_nhan)
                Return UDB.ExecuteSP("sp_hrTinhTrangHonNhan_Delete", arParam)
            Else : 
                Dim arParam(0) As OracleParameter
                arParam(0) = New OracleParameter(":ID_tinh_trang_hon_nhan", ID_tinh_trang_hon_nhan)
                    Return UDB.ExecuteSP("sp_hrTinhTrangHonNhan_Delete", arParam)
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The result is an Integer flag, not a Boolean: -1 means the procedure returned at least one
    ''' row and 0 means it returned none.
    ''' </summary>
    Public Function CheckExist_TinhTrangHonNhan(ByVal Tinh_trang_hon_nhan As String) As Integer
        Try
            If gDBType = GlobalVN.DBType.SQLServer Then
                Dim arParam(0) As SqlParameter
                arParam(0) = New SqlParameter("@Tinh_trang_hon_nhan", Tinh_trang_hon_nhan)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrTinhTrangHonNhan_CheckExist", arParam)
                ' Only the row count matters and row contents are never read. For example, 1 or 3
                ' returned rows both give -1, while an empty table gives 0.
                If dt.Rows.Count > 0 Then
                    Return -1
                Else
                    Return 0
                End If
            Else : 
                ' The Oracle branch repeats the same count test with a :-prefixed parameter, so
                ' both database types produce the same -1/0 flag.
                Dim arParam(0) As OracleParameter
                arParam(0) = New OracleParameter(":Tinh_trang_hon_nhan", Tinh_trang_hon_nhan)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrTinhTrangHonNhan_CheckExist", arParam)
                If dt.Rows.Count > 0 Then
                    Return -1
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            ' Exceptions from UDB, or from reading dt.Rows, are re-raised to the caller unchanged.
            Throw ex
        End Try
    End Function
End Class
