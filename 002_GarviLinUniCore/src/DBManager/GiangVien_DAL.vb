' Reads and writes rows about staff (ID_cb, Ma_cb) and their subject and class assignments, mostly
' by calling stored procedures through the shared UDB helper. Before building parameters, each
' stored-procedure method checks the global gDBType: SQL Server gets SqlParameter objects named
' with "@" and anything else gets OracleParameter objects named with ":", and both call the same
' procedure name. The methods that set single columns, fetch lookup tables or resolve an ID from
' Ma_cb build SQL text directly instead. The class keeps no fields, so the methods share no state
' and need no call order. Every method except getID_cb catches any exception and throws it again
' to the caller.
Imports GarviLin.UniCore.Entity

Namespace DBManager
    Public Class GiangVien_DAL
        ''' <summary>
        ''' Returns whatever table sp_tkbGiaoVien_Load produces for one ID_cb. The array is declared
        ''' with upper bound 1, which in VB gives two slots, but only slot 0 is filled.
        ''' </summary>
        Public Function Load_GiangVien(ByVal ID_cb As Integer) As DataTable
            Try
                ' The one gDBType check picks the parameter class and name prefix. Both branches
                ' call the same procedure, so that procedure must exist under this name on both
                ' databases.
                If gDBType = vDBType.MSSQL Then
                    Dim args(1) As SqlClient.SqlParameter
                    args(0) = New SqlClient.SqlParameter("@ID_cb", ID_cb)
                    Return UDB.SelectTableSP("sp_tkbGiaoVien_Load", args)
                Else
                    Dim args(1) As OracleClient.OracleParameter
                    args(0) = New OracleClient.OracleParameter(":ID_cb", ID_cb)
                    Return UDB.SelectTableSP("sp_tkbGiaoVien_Load", args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes no parameters, so it needs no gDBType branch and runs the same call on either
        ''' database.
        ''' </summary>
        Public Function Load_GiangVien_List() As DataTable
            Try
                Return UDB.SelectTableSP("sp_tkbGiaoVien_Load_List")
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Dim args(16) gives slots 0 through 16, which are the seventeen parameters below. Only
        ''' the MSSQL branch exists. On any other gDBType the function reaches End Function without
        ''' a Return, and VB then yields the Integer default 0.
        ''' </summary>
        Public Function Insert_GiangVien(ByVal obj As GiangVien) As Integer
            Try
                If gDBType = vDBType.MSSQL Then
                    Dim args(16) As SqlClient.SqlParameter
                    args(0) = New SqlClient.SqlParameter("@Ma_cb", obj.Ma_cb)
                    args(1) = New SqlClient.SqlParameter("@Ten", obj.Ten)
                    args(2) = New SqlClient.SqlParameter("@Ho_ten", obj.Ho_ten)
                    args(3) = New SqlClient.SqlParameter("@ID_gioi_tinh", obj.ID_gioi_tinh)
                    ' The birth date parameter is created with an explicit DateTime type and no
                    ' value, so the next step can set it to either DBNull or a date.
                    args(4) = New SqlClient.SqlParameter("@Ngay_sinh", SqlDbType.DateTime)
                    ' A value whose string form is empty is stored as a database NULL. Any other
                    ' value goes through CDate, and text CDate cannot parse throws
                    ' InvalidCastException, which the Catch passes on.
                    If obj.Ngay_sinh.ToString = "" Then
                        args(4).Value = DBNull.Value
                    Else
                        args(4).Value = CDate(obj.Ngay_sinh)
                    End If
                    args(5) = New SqlClient.SqlParameter("@ID_khoa", obj.ID_khoa)
                    args(6) = New SqlClient.SqlParameter("@ID_hoc_ham", obj.ID_hoc_ham)
                    args(7) = New SqlClient.SqlParameter("@ID_hoc_vi", obj.ID_hoc_vi)
                    args(8) = New SqlClient.SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                    args(9) = New SqlClient.SqlParameter("@ID_chuc_vu", obj.ID_chuc_vu)
                    args(10) = New SqlClient.SqlParameter("@Not_active", obj.Not_active)
                    args(11) = New SqlClient.SqlParameter("@So_dien_thoai", obj.So_dien_thoai)
                    args(12) = New SqlClient.SqlParameter("@Email", obj.Email)
                    args(13) = New SqlClient.SqlParameter("@Dia_chi_lien_he", obj.Dia_chi_lien_he)
                    args(14) = New SqlClient.SqlParameter("@Co_huu", obj.Co_huu)
                    args(15) = New SqlClient.SqlParameter("@Kiem_giang", obj.Kiem_giang)
                    args(16) = New SqlClient.SqlParameter("@Thinh_giang", obj.Thinh_giang)
                    ' The Integer returned is whatever UDB.ExecuteSP reports for the procedure
                    ' run. This class does not interpret it.
                    Return UDB.ExecuteSP("sp_htGiangVien_Insert", args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Sends the same seventeen fields, in the same order as Insert_GiangVien, plus ID_cb in
        ''' slot 17, so args(17) holds eighteen parameters. As in the insert, non-MSSQL databases
        ''' fall through and get 0.
        ''' </summary>
        Public Function Update_GiangVien(ByVal obj As GiangVien) As Integer
            Try
                If gDBType = vDBType.MSSQL Then
                    Dim args(17) As SqlClient.SqlParameter
                    args(0) = New SqlClient.SqlParameter("@Ma_cb", obj.Ma_cb)
                    args(1) = New SqlClient.SqlParameter("@Ten", obj.Ten)
                    args(2) = New SqlClient.SqlParameter("@Ho_ten", obj.Ho_ten)
                    args(3) = New SqlClient.SqlParameter("@ID_gioi_tinh", obj.ID_gioi_tinh)
                    args(4) = New SqlClient.SqlParameter("@Ngay_sinh", SqlDbType.DateTime)
                    If obj.Ngay_sinh.ToString = "" Then
                        args(4).Value = DBNull.Value
                    Else
                        args(4).Value = CDate(obj.Ngay_sinh)
                    End If
                    args(5) = New SqlClient.SqlParameter("@ID_khoa", obj.ID_khoa)
                    args(6) = New SqlClient.SqlParameter("@ID_hoc_ham", obj.ID_hoc_ham)
                    args(7) = New SqlClient.SqlParameter("@ID_hoc_vi", obj.ID_hoc_vi)
                    args(8) = New SqlClient.SqlParameter("@ID_chuc_danh", obj.ID_chuc_danh)
                    args(9) = New SqlClient.SqlParameter("@ID_chuc_vu", obj.ID_chuc_vu)
                    args(10) = New SqlClient.SqlParameter("@Not_active", obj.Not_active)
                    args(11) = New SqlClient.SqlParameter("@So_dien_thoai", obj.So_dien_thoai)
                    args(12) = New SqlClient.SqlParameter("@Email", obj.Email)
                    args(13) = New SqlClient.SqlParameter("@Dia_chi_lien_he", obj.Dia_chi_lien_he)
                    args(14) = New SqlClient.SqlParameter("@Co_huu", obj.Co_huu)
                    args(15) = New SqlClient.SqlParameter("@Kiem_giang", obj.Kiem_giang)
                    args(16) = New SqlClient.SqlParameter("@Thinh_giang", obj.Thinh_giang)
                    args(17) = New SqlClient.SqlParameter("@ID_cb", obj.ID_cb)
                    Return UDB.ExecuteSP("sp_htGiangVien_Update", args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' ID_cb arrives here as a String and is passed as-is into a String-typed parameter. This
        ''' is unlike the Integer ID used by most other methods. Both database branches call
        ''' sp_ptGiaoVien_Update.
        ''' </summary>
        Public Function Update_GiangVien_User(ByVal ID_cb As String, ByVal Ten_dang_nhap As String, ByVal Mat_khau As String) As Integer
            Try
                If gDBType = vDBType.MSSQL Then
                    Dim args(2) As SqlClient.SqlParameter
                    args(0) = New SqlClient.SqlParameter("@ID_cb", ID_cb)
                    args(1) = New SqlClient.SqlParameter("@Ten_dang_nhap", Ten_dang_nhap)
                    args(2) = New SqlClient.SqlParameter("@Mat_khau", Mat_khau)
                    Return UDB.ExecuteSP("sp_ptGiaoVien_Update", args)
                Else
                    Dim args(2) As OracleClient.OracleParameter
                    args(0) = New OracleClient.OracleParameter(":ID_cb", ID_cb)
                    args(1) = New OracleClient.OracleParameter(":Ten_dang_nhap", Ten_dang_nhap)
                    args(2) = New OracleClient.OracleParameter(":Mat_khau", Mat_khau)
                    Return UDB.ExecuteSP("sp_ptGiaoVien_Update", args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Writes one column with an UPDATE statement built in code and sent to
        ''' GarviLin.Machine.UDB.Execute whatever gDBType is. InvariantCulture keeps the decimal
        ''' point as ".", so 2.34 becomes "2.34" even where the current culture would write "2,34"
        ''' and split the SQL value.
        ''' </summary>
        Public Function Update_GiangVien_HeSoLuong(ByVal ID_cb As String, ByVal He_so_luong As Double) As Integer
            Try
                Dim query As String
                ' CLng turns the string ID into a number before it enters the WHERE clause, so
                ' only digits reach the SQL text. "42" becomes 42, "12.6" rounds to 13, and
                ' non-numeric text throws InvalidCastException before any query runs.
                query = "UPDATE tkbGiaoVien SET He_so_luong=" & He_so_luong.ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE ID_cb=" & CLng(ID_cb).ToString()
                Return GarviLin.Machine.UDB.Execute(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' ID_bm is an Integer, so ToString yields plain digits, and the ID string goes through
        ''' CLng as in Update_GiangVien_HeSoLuong.
        ''' </summary>
        Public Function Update_GiangVien_BoMon(ByVal ID_cb As String, ByVal ID_bm As Integer) As Integer
            Try
                Dim query As String
                query = "UPDATE tkbGiaoVien SET ID_bm=" & ID_bm.ToString() & " WHERE ID_cb=" & CLng(ID_cb).ToString()
                Return GarviLin.Machine.UDB.Execute(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' The Boolean is written into the SQL as the literal 1 or 0, so the column receives a
        ''' bit-style number rather than text.
        ''' </summary>
        Public Function Update_GiangVien_ThinhGiang(ByVal ID_cb As String, ByVal Thinh_giang As Boolean) As Integer
            Try
                Dim query As String
                If Thinh_giang = True Then
                    query = "UPDATE tkbGiaoVien SET Thinh_giang=1 WHERE ID_cb=" & CLng(ID_cb).ToString()
                Else
                    query = "UPDATE tkbGiaoVien SET Thinh_giang=0 WHERE ID_cb=" & CLng(ID_cb).ToString()
                End If
                Return GarviLin.Machine.UDB.Execute(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Sets four account and identity columns in one UPDATE. Each value is placed inside single
        ''' quotes with every embedded quote doubled, so "O'Neil" is sent as 'O''Neil' and stays one
        ''' string literal.
        ''' </summary>
        Public Function Update_GiangVien_TaiKhoan(ByVal ID_cb As String, ByVal So_tai_khoan As String, ByVal Chu_tai_khoan As String, ByVal So_CMND As String, ByVal Ma_so_thue As String) As Integer
            Try
                Dim query As String
                ' Only So_tai_khoan and Chu_tai_khoan carry the N prefix that marks a Unicode
                ' literal in SQL Server. So_CMND and Ma_so_thue are sent as plain literals.
                query = "UPDATE tkbGiaoVien SET So_tai_khoan=N'" & Replace(So_tai_khoan, "'", "''") & "', Chu_tai_khoan=N'" & Replace(Chu_tai_khoan, "'", "''") & "', So_CMND='" & Replace(So_CMND, "'", "''") & "', Ma_so_thue='" & Replace(Ma_so_thue, "'", "''") & "' WHERE ID_cb=" & CLng(ID_cb).ToString()
                Return GarviLin.Machine.UDB.Execute(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Adds one assignment row built from ID_cb, ID_mon, ID_lop, Hoc_ky and the string Nam_hoc.
        ''' The parameters are passed in the same five-slot order for both databases.
        ''' </summary>
        Public Function Insert_GiangVienMonLop(ByVal ID_cb As Integer, ByVal ID_mon As Integer, ByVal ID_lop As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
            Try
                If gDBType = vDBType.MSSQL Then
                    Dim args(4) As SqlClient.SqlParameter
                    args(0) = New SqlClient.SqlParameter("@ID_cb", ID_cb)
                    args(1) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                    args(2) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                    args(3) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                    args(4) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                    Return UDB.ExecuteSP("sp_tkbGiaoVienMonLop_Insert", args)
                Else
                    Dim args(4) As OracleClient.OracleParameter
                    args(0) = New OracleClient.OracleParameter(":ID_cb", ID_cb)
                    args(1) = New OracleClient.OracleParameter(":ID_mon", ID_mon)
                    args(2) = New OracleClient.OracleParameter(":ID_lop", ID_lop)
                    args(3) = New OracleClient.OracleParameter(":Hoc_ky", Hoc_ky)
                    args(4) = New OracleClient.OracleParameter(":Nam_hoc", Nam_hoc)
                    Return UDB.ExecuteSP("sp_tkbGiaoVienMonLop_Insert", args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Deletes by the three keys ID_cb, ID_mon and ID_lop. Delete_GiangVienMonLop_Mon below
        ''' instead passes only ID_cb and ID_mon to its own procedure.
        ''' </summary>
        Public Function Delete_GiangVienMonLop_Lop(ByVal ID_cb As Integer, ByVal ID_mon As Integer, ByVal ID_lop As Integer) As Integer
            Try
                If gDBType = vDBType.MSSQL Then
                    Dim args(2) As SqlClient.SqlParameter
                    args(0) = New SqlClient.SqlParameter("@ID_cb", ID_cb)
                    args(1) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                    args(2) = New SqlClient.SqlParameter("@ID_lop", ID_lop)
                    Return UDB.ExecuteSP("sp_tkbGiaoVienMonLop_Delete_Lop", args)
                Else
                    Dim args(2) As OracleClient.OracleParameter
                    args(0) = New OracleClient.OracleParameter(":ID_cb", ID_cb)
                    args(1) = New OracleClient.OracleParameter(":ID_mon", ID_mon)
                    args(2) = New OracleClient.OracleParameter(":ID_lop", ID_lop)
                    Return UDB.ExecuteSP("sp_tkbGiaoVienMonLop_Delete_Lop", args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Takes no ID_lop, so its procedure receives only the staff and subject keys.
        ''' </summary>
        Public Function Delete_GiangVienMonLop_Mon(ByVal ID_cb As Integer, ByVal ID_mon As Integer) As Integer
            Try
                If gDBType = vDBType.MSSQL Then
                    Dim args(1) As SqlClient.SqlParameter
                    args(0) = New SqlClient.SqlParameter("@ID_cb", ID_cb)
                    args(1) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                    Return UDB.ExecuteSP("sp_tkbGiaoVienMonLop_Delete_Mon", args)
                Else
                    Dim args(1) As OracleClient.OracleParameter
                    args(0) = New OracleClient.OracleParameter(":ID_cb", ID_cb)
                    args(1) = New OracleClient.OracleParameter(":ID_mon", ID_mon)
                    Return UDB.ExecuteSP("sp_tkbGiaoVienMonLop_Delete_Mon", args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' dt is assigned only in the MSSQL branch. On any other gDBType the function returns
        ''' Nothing, and callers must handle that instead of a table.
        ''' </summary>
        Public Function LoadDanhSachGiaoVien() As DataTable
            Try
                Dim dt As DataTable
                If gDBType = vDBType.MSSQL Then
                    dt = UDB.SelectTableSP("sp_htGiangVien_Load_List")
                End If
                Return dt
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Both ID_mon and ID_bm are always sent as 0. Callers can vary only ID_cb, and what a 0
        ''' filter means is decided inside sp_tkbGiaoVienMonDay_Load.
        ''' </summary>
        Public Function Load_GiangVienMonDay(ByVal ID_cb As Integer) As DataTable
            Try
                If gDBType = vDBType.MSSQL Then
                    Dim args(2) As SqlClient.SqlParameter
                    args(0) = New SqlClient.SqlParameter("@ID_cb", ID_cb)
                    args(1) = New SqlClient.SqlParameter("@ID_mon", 0)
                    args(2) = New SqlClient.SqlParameter("@ID_bm", 0)
                    Return UDB.SelectTableSP("sp_tkbGiaoVienMonDay_Load", args)
                Else
                    Dim args(2) As OracleClient.OracleParameter
                    args(0) = New OracleClient.OracleParameter(":ID_cb", ID_cb)
                    args(1) = New OracleClient.OracleParameter(":ID_mon", 0)
                    args(2) = New OracleClient.OracleParameter(":ID_bm", 0)
                    Return UDB.SelectTableSP("sp_tkbGiaoVienMonDay_Load", args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same procedure pattern as Load_GiangVienMonDay, but the caller supplies ID_mon, and
        ''' there is no ID_bm parameter.
        ''' </summary>
        Public Function Load_GiangVienMonLop(ByVal ID_cb As Integer, ByVal ID_mon As Integer) As DataTable
            Try
                If gDBType = vDBType.MSSQL Then
                    Dim args(1) As SqlClient.SqlParameter
                    args(0) = New SqlClient.SqlParameter("@ID_cb", ID_cb)
                    args(1) = New SqlClient.SqlParameter("@ID_mon", ID_mon)
                    Return UDB.SelectTableSP("sp_tkbGiaoVienMonLop_Load", args)
                Else
                    Dim args(1) As OracleClient.OracleParameter
                    args(0) = New OracleClient.OracleParameter(":ID_cb", ID_cb)
                    args(1) = New OracleClient.OracleParameter(":ID_mon", ID_mon)
                    Return UDB.SelectTableSP("sp_tkbGiaoVienMonLop_Load", args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Passes a single parameter object rather than an array, so UDB.ExecuteSP is relied on to
        ''' accept that form as well.
        ''' </summary>
        Public Function Delete_GiangVien(ByVal ID_cb As Integer) As Integer
            Try
                If gDBType = vDBType.MSSQL Then
                    Dim Args As New SqlClient.SqlParameter("@ID_cb", ID_cb)
                    Return UDB.ExecuteSP("sp_tkbGiaoVien_Delete", Args)
                Else
                    Dim Args As New OracleClient.OracleParameter(":ID_cb", ID_cb)
                    Return UDB.ExecuteSP("sp_tkbGiaoVien_Delete", Args)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' The procedure is expected to return at least one row, whose first cell is a number. A
        ''' value of 0 means False and any other value means True, so a count of 2 still gives True.
        ''' </summary>
        Public Function CheckExist_IDGiangVien(ByVal ID_cb As Integer) As Boolean
            Try
                Dim dt As DataTable
                If gDBType = vDBType.MSSQL Then
                    Dim Args As New SqlClient.SqlParameter("@ID_cb", ID_cb)
                    dt = UDB.SelectTableSP("sp_tkbGiaoVien_CheckExist_ID", Args)
                Else
                    Dim Args As New OracleClient.OracleParameter(":ID_cb", ID_cb)
                    dt = UDB.SelectTableSP("sp_tkbGiaoVien_CheckExist_ID", Args)
                End If
                ' With no rows, Rows(0) throws. A DBNull first cell makes CInt throw
                ' InvalidCastException. In both cases the exception is passed on rather than
                ' returning False.
                If CInt(dt.Rows(0)(0)) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same test as CheckExist_IDGiangVien but keyed by the Ma_cb string. It has the same
        ''' dependence on a first row holding a non-null number.
        ''' </summary>
        Public Function CheckExist_MaGiangVien(ByVal Ma_cb As String) As Boolean
            Try
                Dim dt As DataTable
                If gDBType = vDBType.MSSQL Then
                    Dim Args As New SqlClient.SqlParameter("@Ma_cb", Ma_cb)
                    dt = UDB.SelectTableSP("sp_tkbGiaoVien_CheckExist_Ma", Args)
                Else
                    Dim Args As New OracleClient.OracleParameter(":Ma_cb", Ma_cb)
                    dt = UDB.SelectTableSP("sp_tkbGiaoVien_CheckExist_Ma", Args)
                End If
                If CInt(dt.Rows(0)(0)) = 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Both branches make the identical call, since no parameters need building. CInt converts
        ''' the scalar, and a DBNull result throws InvalidCastException instead of returning 0.
        ''' </summary>
        Public Function GetMaxID_GiangVien() As Integer
            Try
                If gDBType = vDBType.MSSQL Then
                    Return CInt(UDB.ExecuteScalar("sp_tkbGiaoVien_GetMaxID"))
                Else
                    Return CInt(UDB.ExecuteScalar("sp_tkbGiaoVien_GetMaxID"))
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' The lookup loaders below each run a fixed SELECT * on one table through
        ''' GarviLin.Machine.UDB.SelectTable. The returned columns are whatever that table has at
        ''' run time.
        ''' </summary>
        Public Function Load_ChucDanh_List() As DataTable
            Try
                Dim query As String
                query = "SELECT * FROM tkbChucDanh"
                Return GarviLin.Machine.UDB.SelectTable(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same fixed-query pattern, here for the tkbChucVu table.
        ''' </summary>
        Public Function Load_ChucVu_List() As DataTable
            Try
                Dim query As String
                query = "SELECT * FROM tkbChucVu"
                Return GarviLin.Machine.UDB.SelectTable(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same fixed-query pattern, here for the tkbHocHam table.
        ''' </summary>
        Public Function Load_HocHam_List() As DataTable
            Try
                Dim query As String
                query = "SELECT * FROM tkbHocHam"
                Return GarviLin.Machine.UDB.SelectTable(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same fixed-query pattern, here for the tkbHocVi table.
        ''' </summary>
        Public Function Load_HocVi_List() As DataTable
            Try
                Dim query As String
                query = "SELECT * FROM tkbHocVi"
                Return GarviLin.Machine.UDB.SelectTable(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Reads svKhoa, which has a different table-name prefix from the other lookups in this
        ''' group.
        ''' </summary>
        Public Function Load_Khoa_List() As DataTable
            Try
                Dim query As String
                query = "SELECT * FROM svKhoa"
                Return GarviLin.Machine.UDB.SelectTable(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same fixed-query pattern, here for the tkbBoMon table.
        ''' </summary>
        Public Function Load_BoMon_List() As DataTable
            Try
                Dim query As String
                query = "SELECT * FROM tkbBoMon"
                Return GarviLin.Machine.UDB.SelectTable(query)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' hàm này dùng để lấy ID giáo viên khi biết mã của giáo viên này
        ''' </summary>
        Function getID_cb(ByVal Ma_cb As String) As Long
            ' This empty table is replaced by the result of SelectTable. The method has no Try
            ' block, so query errors reach the caller directly.
            Dim dt As New DataTable
            Dim str_sql As String
            ' Ma_cb is quoted with embedded single quotes doubled and an N prefix for Unicode, and
            ' it is matched against the v_htGiangVien view.
            str_sql = "SELECT ID_cb FROM v_htGiangVien WHERE Ma_cb = N'" & Replace(Ma_cb, "'", "''") & "'"

            dt = UDB.SelectTable(str_sql)
            ' Only the first column of the first row is used, so if several rows share a Ma_cb the
            ' first one returned wins. When no row matches, the method returns 0.
            If dt.Rows.Count > 0 Then
                Return CLng(dt.Rows(0)(0))
            Else
                Return 0
            End If
        End Function

    End Class
End Namespace
