' Reads and writes XetLenLuong records only through stored procedures, picking the provider from
' the global gDBType: 0 builds SqlClient parameters with "@" names, and any other value builds
' OracleClient parameters with ":" names. Each method fills a fixed-size parameter array in a set
' order and passes it to UDB.SelectTableSP for reads or to UDB.ExecuteSP for writes, then returns
' that result unchanged. Delete_XetLenLuong and CheckExist_XetLenLuong use the same five-field
' key: ID_can_bo, ID_ngach_luong, Nam_xet, Thang_xet and Dot_xet. A caller can therefore test a
' record with CheckExist using the same object it would pass to Delete.
Imports System.Data.SqlClient
Imports System.Data.OracleClient


Imports GarviLin.Entity.Entity
Imports GarviLin.Machine


''' <summary>
''' Has no fields, so each call builds its parameters from scratch and one instance can serve any
''' number of calls.
''' </summary>
Public Class XetLenLuong_DAL

#Region "XetLenLuong"

    ''' <summary>
    ''' Returns the DataTable that sp_hrXetLenLuong_Load produces for one ID_can_bo. Both providers
    ''' call the same procedure name and differ only in the parameter type and its name prefix.
    ''' </summary>
    Public Function Load_XetLenLuong(ByVal ID_can_bo As Integer) As DataTable
        Try
            ' gDBType is compared only with 0, so any nonzero value takes the Oracle path.
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return (UDB.SelectTableSP("sp_hrXetLenLuong_Load", p))
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return (UDB.SelectTableSP("sp_hrXetLenLuong_Load", p))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The whole ID_phong_ban_list string goes to the procedure as a single parameter. Any
    ''' splitting or matching of its contents happens in sp_hrXetLenLuong_Load_List, not here.
    ''' </summary>
    Public Function Load_XetLenLuong_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return (UDB.SelectTableSP("sp_hrXetLenLuong_Load_List", p))
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return (UDB.SelectTableSP("sp_hrXetLenLuong_Load_List", p))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends every field of obj to sp_hrXetLenLuong_Insert and returns the Integer that
    ''' UDB.ExecuteSP gives back.
    ''' </summary>
    Public Function Insert_XetLenLuong(ByVal obj As XetLenLuong) As Integer
        Try
            If gDBType = 0 Then
                ' p(16) declares 17 slots, indexes 0 to 16, and each one is assigned below. If a
                ' field is added, the bound must grow with it, or the new assignment overruns the
                ' array.
                Dim p(16) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)
                p(2) = New SqlParameter("@Bac_luong_cu", obj.Bac_luong_cu)
                p(3) = New SqlParameter("@He_so_luong_cu", obj.He_so_luong_cu)
                p(4) = New SqlParameter("@Phan_tram_huong_luong_cu", obj.Phan_tram_huong_luong_cu)
                p(5) = New SqlParameter("@So_tien_luong_cu", obj.So_tien_luong_cu)
                ' When the property compares equal to Nothing (for a value type, its default
                ' value), DBNull.Value is sent so the column receives SQL NULL instead of that
                ' default. The same test is repeated for the new-salary date and the review date.
                If obj.Ngay_huong_luong_cu = Nothing Then
                    p(6) = New SqlParameter("@Ngay_huong_luong_cu", DBNull.Value)
                Else
                    p(6) = New SqlParameter("@Ngay_huong_luong_cu", obj.Ngay_huong_luong_cu)
                End If

                ' Slots 7 to 11 hold the new-salary fields in the same order as the old-salary
                ' fields in slots 2 to 6.
                p(7) = New SqlParameter("@Bac_luong_moi", obj.Bac_luong_moi)
                p(8) = New SqlParameter("@He_so_luong_moi", obj.He_so_luong_moi)
                p(9) = New SqlParameter("@Phan_tram_huong_luong_moi", obj.Phan_tram_huong_luong_moi)
                p(10) = New SqlParameter("@So_tien_luong_moi", obj.So_tien_luong_moi)
                If obj.Ngay_huong_luong_moi = Nothing Then
                    p(11) = New SqlParameter("@Ngay_huong_luong_moi", DBNull.Value)
                Else
                    p(11) = New SqlParameter("@Ngay_huong_luong_moi", obj.Ngay_huong_luong_moi)
                End If

                p(12) = New SqlParameter("@Nam_xet", obj.Nam_xet)
                p(13) = New SqlParameter("@Thang_xet", obj.Thang_xet)
                p(14) = New SqlParameter("@Dot_xet", obj.Dot_xet)
                ' Same Nothing-to-DBNull mapping for Ngay_xet_len_luong_moi, which is slot 15.
                If obj.Ngay_xet_len_luong_moi = Nothing Then
                    p(15) = New SqlParameter("@Ngay_xet_len_luong_moi", DBNull.Value)
                Else
                    p(15) = New SqlParameter("@Ngay_xet_len_luong_moi", obj.Ngay_xet_len_luong_moi)
                End If

                p(16) = New SqlParameter("@Phan_tram_vuot_khung_moi", obj.Phan_tram_vuot_khung_moi)

                Return (UDB.ExecuteSP("sp_hrXetLenLuong_Insert", p))
            Else
                ' The Oracle array is declared separately. p(13) gives 14 slots, p(0) to p(13),
                ' and each slot is assigned below, so its size and its order are independent of
                ' the SQL Server list above.
                Dim p(13) As OracleParameter
                p(0) = New OracleParameter(":ID_ngach_luong", obj.ID_ngach_luong)
                p(1) = New OracleParameter(":Bac_luong_cu", obj.Bac_luong_cu)
                p(2) = New OracleParameter(":He_so_luong_cu", obj.He_so_luong_cu)
                p(3) = New OracleParameter(":Phan_tram_huong_luong_cu", obj.Phan_tram_huong_luong_cu)
                p(4) = New OracleParameter(":So_tien_luong_cu", obj.So_tien_luong_cu)
                p(5) = New OracleParameter(":Ngay_huong_luong_cu", obj.Ngay_huong_luong_cu)
                p(6) = New OracleParameter(":Bac_luong_moi", obj.Bac_luong_moi)
                p(7) = New OracleParameter(":He_so_luong_moi", obj.He_so_luong_moi)
                p(8) = New OracleParameter(":Phan_tram_huong_luong_moi", obj.Phan_tram_huong_luong_moi)
                p(9) = New OracleParameter(":So_tien_luong_moi", obj.So_tien_luong_moi)
                p(10) = New OracleParameter(":Ngay_huong_luong_moi", obj.Ngay_huong_luong_moi)
                p(11) = New OracleParameter(":Nam_xet", obj.Nam_xet)
                p(12) = New OracleParameter(":Thang_xet", obj.Thang_xet)
                p(13) = New OracleParameter(":Dot_xet", obj.Dot_xet)

                Return (UDB.ExecuteSP("sp_hrXetLenLuong_Insert", p))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The SQL Server branch builds the same 17 parameters as Insert_XetLenLuong, with the same
    ''' null-date mapping, and differs only in calling sp_hrXetLenLuong_Update. A field added to
    ''' XetLenLuong therefore has to be added in both methods and in both branches before either
    ''' procedure sees it.
    ''' </summary>
    Public Function Update_XetLenLuong(ByVal obj As XetLenLuong) As Integer
        Try
            If gDBType = 0 Then
                Dim p(16) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)
                p(2) = New SqlParameter("@Bac_luong_cu", obj.Bac_luong_cu)
                p(3) = New SqlParameter("@He_so_luong_cu", obj.He_so_luong_cu)
                p(4) = New SqlParameter("@Phan_tram_huong_luong_cu", obj.Phan_tram_huong_luong_cu)
                p(5) = New SqlParameter("@So_tien_luong_cu", obj.So_tien_luong_cu)
                If obj.Ngay_huong_luong_cu = Nothing Then
                    p(6) = New SqlParameter("@Ngay_huong_luong_cu", DBNull.Value)
                Else
                    p(6) = New SqlParameter("@Ngay_huong_luong_cu", obj.Ngay_huong_luong_cu)
                End If

                p(7) = New SqlParameter("@Bac_luong_moi", obj.Bac_luong_moi)
                p(8) = New SqlParameter("@He_so_luong_moi", obj.He_so_luong_moi)
                p(9) = New SqlParameter("@Phan_tram_huong_luong_moi", obj.Phan_tram_huong_luong_moi)
                p(10) = New SqlParameter("@So_tien_luong_moi", obj.So_tien_luong_moi)
                If obj.Ngay_huong_luong_moi = Nothing Then
                    p(11) = New SqlParameter("@Ngay_huong_luong_moi", DBNull.Value)
                Else
                    p(11) = New SqlParameter("@Ngay_huong_luong_moi", obj.Ngay_huong_luong_moi)
                End If

                p(12) = New SqlParameter("@Nam_xet", obj.Nam_xet)
                p(13) = New SqlParameter("@Thang_xet", obj.Thang_xet)
                p(14) = New SqlParameter("@Dot_xet", obj.Dot_xet)
                If obj.Ngay_xet_len_luong_moi = Nothing Then
                    p(15) = New SqlParameter("@Ngay_xet_len_luong_moi", DBNull.Value)
                Else
                    p(15) = New SqlParameter("@Ngay_xet_len_luong_moi", obj.Ngay_xet_len_luong_moi)
                End If

                p(16) = New SqlParameter("@Phan_tram_vuot_khung_moi", obj.Phan_tram_vuot_khung_moi)

                Return (UDB.ExecuteSP("sp_hrXetLenLuong_Update", p))
            Else
                ' p(14) gives 15 slots, p(0) to p(14), all assigned below.
                Dim p(14) As OracleParameter

                p(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(1) = New OracleParameter(":ID_ngach_luong", obj.ID_ngach_luong)
                p(2) = New OracleParameter(":Bac_luong_cu", obj.Bac_luong_cu)
                p(3) = New OracleParameter(":He_so_luong_cu", obj.He_so_luong_cu)
                p(4) = New OracleParameter(":Phan_tram_huong_luong_cu", obj.Phan_tram_huong_luong_cu)
                p(5) = New OracleParameter(":So_tien_luong_cu", obj.So_tien_luong_cu)
                p(6) = New OracleParameter(":Ngay_huong_luong_cu", obj.Ngay_huong_luong_cu)
                p(7) = New OracleParameter(":Bac_luong_moi", obj.Bac_luong_moi)
                p(8) = New OracleParameter(":He_so_luong_moi", obj.He_so_luong_moi)
                p(9) = New OracleParameter(":Phan_tram_huong_luong_moi", obj.Phan_tram_huong_luong_moi)
                p(10) = New OracleParameter(":So_tien_luong_moi", obj.So_tien_luong_moi)
                p(11) = New OracleParameter(":Ngay_huong_luong_moi", obj.Ngay_huong_luong_moi)
                p(12) = New OracleParameter(":Nam_xet", obj.Nam_xet)
                p(13) = New OracleParameter(":Thang_xet", obj.Thang_xet)
                p(14) = New OracleParameter(":Dot_xet", obj.Dot_xet)
                ' Returns the Integer from UDB.ExecuteSP unchanged.
                Return (UDB.ExecuteSP("sp_hrXetLenLuong_Update", p))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Identifies the rows to delete by the five key fields only. Every other property of obj is
    ''' ignored.
    ''' </summary>
    Public Function Delete_XetLenLuong(ByVal obj As XetLenLuong) As Integer
        Try
            If gDBType = 0 Then
                ' p(4) gives five slots, one per key field, in the order ID_can_bo,
                ' ID_ngach_luong, Nam_xet, Thang_xet, Dot_xet.
                Dim p(4) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)
                p(2) = New SqlParameter("@Nam_xet", obj.Nam_xet)
                p(3) = New SqlParameter("@Thang_xet", obj.Thang_xet)
                p(4) = New SqlParameter("@Dot_xet", obj.Dot_xet)

                Return (UDB.ExecuteSP("sp_hrXetLenLuong_Delete", p))

            Else
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Uses the same five key fields as Delete_XetLenLuong and asks sp_hrXetLenLuong_CheckExist for
    ''' matching rows.
    ''' </summary>
    Public Function CheckExist_XetLenLuong(ByVal obj As XetLenLuong) As Boolean
        Try
            If gDBType = 0 Then
                Dim p(4) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@ID_ngach_luong", obj.ID_ngach_luong)
                p(2) = New SqlParameter("@Nam_xet", obj.Nam_xet)
                p(3) = New SqlParameter("@Thang_xet", obj.Thang_xet)
                p(4) = New SqlParameter("@Dot_xet", obj.Dot_xet)

                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrXetLenLuong_CheckExist", p)
                ' Any returned row counts as a match. For example, one row gives Count 1 > 0 and
                ' returns True, and an empty table gives Count 0 and falls through to False.
                If dt.Rows.Count > 0 Then Return True
                Return False
            Else

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
