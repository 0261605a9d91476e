' Reads and writes DaiBieuQHHDND records through stored procedures named sp_hrDaiBieuQHHDND_*,
' with one method per operation. Each method checks gDBType. SQLServer builds SqlClient parameters
' prefixed with @, and any other value falls to the Oracle branch, which builds OracleClient
' parameters prefixed with a colon; the procedure name stays the same on both sides. Reads go
' through UDB.SelectTableSP and return a DataTable, and writes go through UDB.ExecuteSP and return
' its integer. The class keeps no state between calls, so the methods can be called in any order,
' and any exception goes back to the caller.
Imports GarviLin.Entity
Imports System.Data
Imports GarviLin.Machine

Public Class DaiBieuQHHDND_DAL
#Region "Methods"
    ''' <summary>
    ''' Fetches the row or rows for one ID_dai_bieu_QH as a DataTable. Only the parameter class and
    ''' its name prefix change between the two branches.
    ''' </summary>
    Public Function Load_DaiBieuQHHDND(ByVal ID_dai_bieu_QH As Integer) As DataTable
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                ' Bound 0 declares a one-element array, matching the single parameter this
                ' procedure receives.
                Dim arrParam(0) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_dai_bieu_QH", ID_dai_bieu_QH)
                Return UDB.SelectTableSP("sp_hrDaiBieuQHHDND_Load", arrParam)
            Else
                Dim arrParam(0) As OracleClient.OracleParameter
                ' The name after the colon must match the Oracle procedure's parameter, just as
                ' @ID_dai_bieu_QH must match on SQL Server.
                arrParam(0) = New OracleClient.OracleParameter(":ID_dai_bieu_QH", ID_dai_bieu_QH)
                Return UDB.SelectTableSP("sp_hrDaiBieuQHHDND_Load", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lấy danh sách danh sách Đại biểu Quốc hội, HĐND của cán bộ
    ''' </summary>
    Public Function Load_DaiBieuQHHDND_List(ByVal ID_can_bo As Integer) As DataTable
        ' The key here is ID_can_bo, not a record ID, so the table holds whatever rows the
        ' procedure matches for that value, possibly none.
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                Dim arrParam(0) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrDaiBieuQHHDND_Load_List", arrParam)
            Else
                Dim arrParam(0) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrDaiBieuQHHDND_Load_List", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lấy danh sách danh sách Đại biểu Quốc hội, HĐND của cán bộ
    ''' </summary>
    Public Function Load_DaiBieuQHHDND_List_All() As DataTable
        Try
            ' Calls the same sp_hrDaiBieuQHHDND_Load_List procedure as the method above, but with
            ' no parameter array and so no gDBType branch. What comes back without @ID_can_bo
            ' depends on how that procedure handles the missing value.
            Return UDB.SelectTableSP("sp_hrDaiBieuQHHDND_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends obj's fields for a new record. No ID_dai_bieu_QH is passed, so assigning the key is
    ''' left to the procedure, and the integer returned is whatever UDB.ExecuteSP reports.
    ''' </summary>
    Public Function Insert_DaiBieuQHHDND(ByVal obj As GarviLin.Entity.Entity.DaiBieuQHHDND) As Integer
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                ' Bound 8 gives nine slots, 0 through 8, one per field below. A new field needs a
                ' higher bound, or its index throws IndexOutOfRangeException.
                Dim arrParam(8) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ' A date equal to Nothing is replaced with DBNull.Value, so the procedure receives
                ' NULL rather than the type's default value. For example, an unset
                ' Den_ngay_dai_bieu_QH reaches SQL Server as NULL.
                If obj.Tu_ngay_dai_bieu_QH <> Nothing Then
                    arrParam(1) = New SqlClient.SqlParameter("@Tu_ngay_dai_bieu_QH", obj.Tu_ngay_dai_bieu_QH)
                Else
                    arrParam(1) = New SqlClient.SqlParameter("@Tu_ngay_dai_bieu_QH", DBNull.Value)
                End If
                If obj.Den_ngay_dai_bieu_QH <> Nothing Then
                    arrParam(2) = New SqlClient.SqlParameter("@Den_ngay_dai_bieu_QH", obj.Den_ngay_dai_bieu_QH)
                Else
                    arrParam(2) = New SqlClient.SqlParameter("@Den_ngay_dai_bieu_QH", DBNull.Value)
                End If
                arrParam(3) = New SqlClient.SqlParameter("@Loai_hinh_dai_bieu", obj.Loai_hinh_dai_bieu)
                arrParam(4) = New SqlClient.SqlParameter("@Nhiem_ky", obj.Nhiem_ky)
                arrParam(5) = New SqlClient.SqlParameter("@Thong_tin_chi_tiet_dai_bieu_QH", obj.Thong_tin_chi_tiet_dai_bieu_QH)
                arrParam(6) = New SqlClient.SqlParameter("@Ghi_chu_dai_bieu_QH", obj.Ghi_chu_dai_bieu_QH)
                arrParam(7) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                arrParam(8) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrDaiBieuQHHDND_Insert", arrParam)
            Else
                ' Same nine fields in the same order as the SQL Server branch, under
                ' colon-prefixed names.
                Dim arrParam(8) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                arrParam(1) = New OracleClient.OracleParameter(":Tu_ngay_dai_bieu_QH", obj.Tu_ngay_dai_bieu_QH)
                arrParam(2) = New OracleClient.OracleParameter(":Den_ngay_dai_bieu_QH", obj.Den_ngay_dai_bieu_QH)
                arrParam(3) = New OracleClient.OracleParameter(":Loai_hinh_dai_bieu", obj.Loai_hinh_dai_bieu)
                arrParam(4) = New OracleClient.OracleParameter(":Nhiem_ky", obj.Nhiem_ky)
                arrParam(5) = New OracleClient.OracleParameter(":Thong_tin_chi_tiet_dai_bieu_QH", obj.Thong_tin_chi_tiet_dai_bieu_QH)
                arrParam(6) = New OracleClient.OracleParameter(":Ghi_chu_dai_bieu_QH", obj.Ghi_chu_dai_bieu_QH)
                arrParam(7) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                arrParam(8) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrDaiBieuQHHDND_Insert", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Rewrites the record named by ID_dai_bieu_QH, which comes as a separate argument and not from
    ''' obj. CreateUserName is sent along with ModifyUserName.
    ''' </summary>
    Public Function Update_DaiBieuQHHDND(ByVal obj As GarviLin.Entity.Entity.DaiBieuQHHDND, _
                                         ByVal ID_dai_bieu_QH As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                ' Bound 9 gives ten slots: the key at index 0, then the nine Insert fields, each
                ' one index higher than in Insert.
                Dim arrParam(9) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_dai_bieu_QH", ID_dai_bieu_QH)
                arrParam(1) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                ' Same rule as Insert: a Nothing date goes to SQL Server as DBNull.Value.
                If obj.Tu_ngay_dai_bieu_QH <> Nothing Then
                    arrParam(2) = New SqlClient.SqlParameter("@Tu_ngay_dai_bieu_QH", obj.Tu_ngay_dai_bieu_QH)
                Else
                    arrParam(2) = New SqlClient.SqlParameter("@Tu_ngay_dai_bieu_QH", DBNull.Value)
                End If
                If obj.Den_ngay_dai_bieu_QH <> Nothing Then
                    arrParam(3) = New SqlClient.SqlParameter("@Den_ngay_dai_bieu_QH", obj.Den_ngay_dai_bieu_QH)
                Else
                    arrParam(3) = New SqlClient.SqlParameter("@Den_ngay_dai_bieu_QH", DBNull.Value)
                End If
                arrParam(4) = New SqlClient.SqlParameter("@Loai_hinh_dai_bieu", obj.Loai_hinh_dai_bieu)
                arrParam(5) = New SqlClient.SqlParameter("@Nhiem_ky", obj.Nhiem_ky)
                arrParam(6) = New SqlClient.SqlParameter("@Thong_tin_chi_tiet_dai_bieu_QH", obj.Thong_tin_chi_tiet_dai_bieu_QH)
                arrParam(7) = New SqlClient.SqlParameter("@Ghi_chu_dai_bieu_QH", obj.Ghi_chu_dai_bieu_QH)
                arrParam(8) = New SqlClient.SqlParameter("@CreateUserName", obj.CreateUserName)
                arrParam(9) = New SqlClient.SqlParameter("@ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrDaiBieuQHHDND_Update", arrParam)
            Else
                Dim arrParam(9) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_dai_bieu_QH", ID_dai_bieu_QH)
                arrParam(1) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                arrParam(2) = New OracleClient.OracleParameter(":Tu_ngay_dai_bieu_QH", obj.Tu_ngay_dai_bieu_QH)
                arrParam(3) = New OracleClient.OracleParameter(":Den_ngay_dai_bieu_QH", obj.Den_ngay_dai_bieu_QH)
                arrParam(4) = New OracleClient.OracleParameter(":Loai_hinh_dai_bieu", obj.Loai_hinh_dai_bieu)
                arrParam(5) = New OracleClient.OracleParameter(":Nhiem_ky", obj.Nhiem_ky)
                arrParam(6) = New OracleClient.OracleParameter(":Thong_tin_chi_tiet_dai_bieu_QH", obj.Thong_tin_chi_tiet_dai_bieu_QH)
                arrParam(7) = New OracleClient.OracleParameter(":Ghi_chu_dai_bieu_QH", obj.Ghi_chu_dai_bieu_QH)
                arrParam(8) = New OracleClient.OracleParameter(":CreateUserName", obj.CreateUserName)
                arrParam(9) = New OracleClient.OracleParameter(":ModifyUserName", obj.ModifyUserName)
                Return UDB.ExecuteSP("sp_hrDaiBieuQHHDND_Update", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by ID_dai_bieu_QH and passes on UDB.ExecuteSP's integer unchanged.
    ''' </summary>
    Public Function Delete_DaiBieuQHHDND(ByVal ID_dai_bieu_QH As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                Dim arrParam(0) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_dai_bieu_QH", ID_dai_bieu_QH)
                Return UDB.ExecuteSP("sp_hrDaiBieuQHHDND_Delete", arrParam)
            Else
                Dim arrParam(0) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_dai_bieu_QH", ID_dai_bieu_QH)
                Return UDB.ExecuteSP("sp_hrDaiBieuQHHDND_Delete", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Turns the CheckExist procedure's table into a Boolean by row count alone, without reading
    ''' the row contents. For example, 0 rows gives False, while 1 or 3 rows give True.
    ''' </summary>
    Public Function CheckExist_DaiBieuQHHDND(ByVal ID_dai_bieu_QH As Integer) As Boolean
        Try
            If gDBType = DBTypeEnum.SQLServer Then
                Dim arrParam(0) As SqlClient.SqlParameter
                arrParam(0) = New SqlClient.SqlParameter("@ID_dai_bieu_QH", ID_dai_bieu_QH)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaiBieuQHHDND_CheckExist", arrParam)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim arrParam(0) As OracleClient.OracleParameter
                arrParam(0) = New OracleClient.OracleParameter(":ID_dai_bieu_QH", ID_dai_bieu_QH)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrDaiBieuQHHDND_CheckExist", arrParam)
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
#End Region
End Class
