' Wraps the monthly workday stored procedures, building named parameters and passing them with a
' procedure name to SelectTableSP for reads and ExecuteSP for writes. gDBType 0 selects
' SqlParameter objects with @ names and other values select OracleClient parameters with colon
' names, except for Load_NgayCongThang_Load_List_All, which sends no parameters and has no branch.
' CheckExist_NgayCongThang returns the ID_ngay_cong_thang of the first matching row, the same
' value that Update_NgayCongThang and Delete_NgayCongThang send, or 0 when nothing matches.
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine.UDB
Public Class NgayCongThang_DAL

    Public Function Load_NgayCongThang_Load_List(ByVal ID_phong_ban_list As String, ByVal Thang As Integer, ByVal Nam As Integer) As DataTable
        Try

            
            If gDBType = 0 Then
                Dim par(2) As SqlParameter
                par(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                par(1) = New SqlParameter("@Thang", Thang)
                par(2) = New SqlParameter("@Nam", Nam)
                Return SelectTableSP("sp_hrNgayCongThang_Load_List", par)
            Else
				Dim par(2) As OracleClient.OracleParameter
				par(0) = New OracleClient.OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
				par(1) = New OracleClient.OracleParameter(":Thang", Thang)
				par(2) = New OracleClient.OracleParameter(":Nam", Nam)
				Return SelectTableSP("sp_hrNgayCongThang_Load_List", par)
			End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Calls SelectTableSP with only the procedure name, so the same call runs whatever gDBType is
    ''' and no filter reaches the procedure.
    ''' </summary>
    Public Function Load_NgayCongThang_Load_List_All() As DataTable
        Try
            Return SelectTableSP("sp_hrNgayCongThang_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends six values from obj at indexes 0 to 5, with the same names in both branches apart from
    ''' the prefix; the returned Integer is ExecuteSP's result.
    ''' </summary>
    Public Function Insert_NgayCongThang(ByVal obj As NgayCongThang) As Integer
        Try
            If gDBType = 0 Then
                Dim par(5) As SqlParameter
                par(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                par(1) = New SqlParameter("@Thang", obj.Thang)
                par(2) = New SqlParameter("@Nam", obj.Nam)
                ' Actual days worked and the month's day count go as two separate parameters, and
                ' any ratio between them is left to the procedure.
                par(3) = New SqlParameter("@So_ngay_cong_thuc_te", obj.So_ngay_cong_thuc_te)
                par(4) = New SqlParameter("@So_ngay_cong_thang", obj.So_ngay_cong_thang)
                par(5) = New SqlParameter("@CreateUserName", obj.CreateUserName)

                Return ExecuteSP("sp_hrNgayCongThang_Insert", par)
            Else
				Dim par(5) As OracleClient.OracleParameter
				par(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
				par(1) = New OracleClient.OracleParameter(":Thang", obj.Thang)
				par(2) = New OracleClient.OracleParameter(":Nam", obj.Nam)
				par(3) = New OracleClient.OracleParameter(":So_ngay_cong_thuc_te", obj.So_ngay_cong_thuc_te)
				par(4) = New OracleClient.OracleParameter(":So_ngay_cong_thang", obj.So_ngay_cong_thang)
				par(5) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)

				Return ExecuteSP("sp_hrNgayCongThang_Insert", par)
			End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Adds ID_ngay_cong_thang at index 6 to the six insert values, so par(6) has seven slots in
    ''' both branches, and the first six must stay in insert order.
    ''' </summary>
    Public Function Update_NgayCongThang(ByVal obj As NgayCongThang) As Integer
        Try
            If gDBType = 0 Then
                Dim par(6) As SqlParameter
                par(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                par(1) = New SqlParameter("@Thang", obj.Thang)
                par(2) = New SqlParameter("@Nam", obj.Nam)
                par(3) = New SqlParameter("@So_ngay_cong_thuc_te", obj.So_ngay_cong_thuc_te)
                par(4) = New SqlParameter("@So_ngay_cong_thang", obj.So_ngay_cong_thang)
                par(5) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                par(6) = New SqlParameter("@ID_ngay_cong_thang", obj.ID_ngay_cong_thang)

                Return ExecuteSP("sp_hrNgayCongThang_Update", par)
            Else
				Dim par(6) As OracleClient.OracleParameter
				par(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
				par(1) = New OracleClient.OracleParameter(":Thang", obj.Thang)
				par(2) = New OracleClient.OracleParameter(":Nam", obj.Nam)
				par(3) = New OracleClient.OracleParameter(":So_ngay_cong_thuc_te", obj.So_ngay_cong_thuc_te)
				par(4) = New OracleClient.OracleParameter(":So_ngay_cong_thang", obj.So_ngay_cong_thang)
				par(5) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
				par(6) = New OracleClient.OracleParameter(":ID_ngay_cong_thang", obj.ID_ngay_cong_thang)

				Return ExecuteSP("sp_hrNgayCongThang_Update", par)
			End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes one workday record by its ID; both branches send that single value to
    ''' sp_hrNgayCongThang_Delete.
    ''' </summary>
    Public Function Delete_NgayCongThang(ByVal ID_ngay_cong_thang As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim par(0) As SqlParameter
                par(0) = New SqlParameter("@ID_ngay_cong_thang", ID_ngay_cong_thang)
                Return ExecuteSP("sp_hrNgayCongThang_Delete", par)
            Else
				Dim par(0) As OracleClient.OracleParameter
				par(0) = New OracleClient.OracleParameter(":ID_ngay_cong_thang", ID_ngay_cong_thang)
				Return ExecuteSP("sp_hrNgayCongThang_Delete", par)
			End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Unlike CheckExist_LuongThang, this returns an ID rather than a Boolean, taken from the first
    ''' row's ID_ngay_cong_thang column through CInt. For example, a match stored with ID 17 returns
    ''' 17; with several rows, only the first counts.
    ''' </summary>
    Public Function CheckExist_NgayCongThang(ByVal ID_can_bo As Integer, ByVal Thang As Integer, ByVal Nam As Integer) As Integer
        Try

            If gDBType = 0 Then
                Dim par(2) As SqlParameter
                par(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                par(1) = New SqlParameter("@Thang", Thang)
                par(2) = New SqlParameter("@Nam", Nam)
                Dim dt As DataTable = SelectTableSP("sp_hrNgayCongThang_CheckExist", par)
                If dt.Rows.Count > 0 Then
                    Return CInt(dt.Rows(0).Item("ID_ngay_cong_thang"))
                Else
                    ' 0 is the no-match result, and it is also what the caller gets back whenever
                    ' the procedure returns an empty table.
                    Return 0
                End If
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
