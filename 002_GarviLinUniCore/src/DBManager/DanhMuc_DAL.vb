Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine

Namespace DBManager
    Public Class DanhMuc_DAL
        '----------------------------------------------	
        ' Description	
        '   Khai báo truy vấn cập nhật thông tin dữ liệu	
        '----------------------------------------------	
        Private Shared Function SqlText(ByVal Value As String) As String
            ' Doubling each apostrophe keeps a value inside the N'...' literals that the queries
            ' below wrap around it. For example, O'Hara becomes O''Hara, which the server reads
            ' back as O'Hara. Table and column names never pass through here, so they reach the
            ' SQL exactly as the caller gives them.
            Return Replace(Value, "'", "''")
        End Function
        Private Shared Function SqlInt(ByVal Value As String) As String
            ' Parsing and re-printing the value means only a plain integer reaches the SQL text.
            ' For example, " 42 " becomes "42". Empty, non-numeric or out-of-range input throws
            ' FormatException or OverflowException before any query is built.
            Return Integer.Parse(Value.Trim()).ToString()
        End Function
        Private Shared Function SqlIntList(ByVal Value As String) As String
            ' Each comma-separated item goes through SqlInt, so "5, 7,9" becomes "5,7,9". An empty
            ' item, such as in "5,,7" or after a trailing comma, throws FormatException.
            Dim items() As String = Value.Split(","c)
            For i As Integer = 0 To items.Length - 1
                items(i) = SqlInt(items(i))
            Next
            Return String.Join(",", items)
        End Function
#Region " Tieu de bao cao "
        ''' <summary>
        ''' All the report-title methods below concatenate their values into SQL text. They pass it
        ''' to UDB.SelectTable or UDB.Execute and rethrow any failure to the caller. This overload
        ''' returns every title row for the unit, whatever its UserID.
        ''' </summary>
        Public Function LoadTieuDe_BaoCao(ByVal ID_dv As String) As DataTable
            Try
                Dim SQL As String
                SQL = "Select * from htBaoCaoTieuDe where ID_dv=N'" & SqlText(ID_dv) & "'"
                Dim dt As DataTable
                dt = UDB.SelectTable(SQL)
                Return dt
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same query as the single-argument overload, narrowed to one user's row. UserID is an
        ''' Integer, so it is appended unquoted.
        ''' </summary>
        Public Function LoadTieuDe_BaoCao(ByVal ID_dv As String, ByVal UserID As Integer) As DataTable
            Try
                Dim SQL As String
                SQL = "Select * from htBaoCaoTieuDe where ID_dv=N'" & SqlText(ID_dv) & "' AND UserID=" & UserID
                Dim dt As DataTable
                dt = UDB.SelectTable(SQL)
                Return dt
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Rewrites all four title/signer pairs plus the bo, truong and noi_ky fields. It touches
        ''' only rows matching both ID_dv and UserID. If no such row exists, the UPDATE changes
        ''' nothing and raises no error, so callers check first with the matching CheckTieuDe_BaoCao
        ''' overload.
        ''' </summary>
        Public Sub UpdateTieuDe_BaoCao(ByVal ID_dv As String, ByVal UserID As Integer, _
        ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, _
        ByVal Chuc_danh2 As String, ByVal Chuc_danh3 As String, ByVal Chuc_danh4 As String, _
        ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, ByVal Nguoi_ky3 As String, _
        ByVal Nguoi_ky4 As String, ByVal Noi_ky As String)
            Try
                Dim SQL As String
                ' Every text column is written as an N'' literal, so Unicode text is kept.
                SQL = "UPDATE htBaoCaoTieuDe Set " & _
                " Tieu_de_ten_bo=N'" & SqlText(Ten_bo) & "', Tieu_de_Ten_truong=N'" & SqlText(Ten_truong) & "'," & _
                " Tieu_de_chuc_danh1=N'" & SqlText(Chuc_danh1) & "', Tieu_de_chuc_danh2=N'" & SqlText(Chuc_danh2) & "'," & _
                " Tieu_de_chuc_danh3=N'" & SqlText(Chuc_danh3) & "', Tieu_de_chuc_danh4=N'" & SqlText(Chuc_danh4) & "'," & _
                " Tieu_de_nguoi_ky1=N'" & SqlText(Nguoi_ky1) & "', Tieu_de_nguoi_ky2=N'" & SqlText(Nguoi_ky2) & "'," & _
                " Tieu_de_nguoi_ky3=N'" & SqlText(Nguoi_ky3) & "', Tieu_de_nguoi_ky4=N'" & SqlText(Nguoi_ky4) & "'," & _
                " Tieu_de_noi_ky=N'" & SqlText(Noi_ky) & "' WHERE ID_dv=N'" & SqlText(ID_dv) & "' AND UserID=" & UserID

                UDB.Execute(SQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Only the first two chuc_danh and nguoi_ky columns are set here; the third and fourth are
        ''' left as they are. The WHERE has no UserID, so every row of the unit is updated,
        ''' including per-user rows.
        ''' </summary>
        Public Sub UpdateTieuDe_BaoCao(ByVal ID_dv As String, _
        ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, _
        ByVal Chuc_danh2 As String, _
        ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, _
        ByVal Noi_ky As String)
            Try
                Dim SQL As String
                SQL = "UPDATE htBaoCaoTieuDe Set " & _
                " Tieu_de_ten_bo=N'" & SqlText(Ten_bo) & "', Tieu_de_Ten_truong=N'" & SqlText(Ten_truong) & "'," & _
                " Tieu_de_chuc_danh1=N'" & SqlText(Chuc_danh1) & "', Tieu_de_chuc_danh2=N'" & SqlText(Chuc_danh2) & "'," & _
                " Tieu_de_nguoi_ky1=N'" & SqlText(Nguoi_ky1) & "', Tieu_de_nguoi_ky2=N'" & SqlText(Nguoi_ky2) & "'," & _
                " Tieu_de_noi_ky=N'" & SqlText(Noi_ky) & "' WHERE ID_dv=N'" & SqlText(ID_dv) & "'"

                UDB.Execute(SQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Inserts all twelve title columns but no UserID. The row gets whatever the table supplies
        ''' for that column, so a later lookup by ID_dv and UserID may not find it.
        ''' </summary>
        Public Sub InsertTieuDe_BaoCao(ByVal ID_dv As String, _
        ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, _
        ByVal Chuc_danh2 As String, ByVal Chuc_danh3 As String, ByVal Chuc_danh4 As String, _
        ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, ByVal Nguoi_ky3 As String, _
        ByVal Nguoi_ky4 As String, ByVal Noi_ky As String)
            Try
                Dim SQL As String
                SQL = "INSERT INTO htBaoCaoTieuDe(ID_dv,Tieu_de_ten_bo,Tieu_de_Ten_truong,Tieu_de_chuc_danh1," & _
                "Tieu_de_chuc_danh2,Tieu_de_chuc_danh3,Tieu_de_chuc_danh4,Tieu_de_nguoi_ky1,Tieu_de_nguoi_ky2," & _
                "Tieu_de_nguoi_ky3,Tieu_de_nguoi_ky4,Tieu_de_noi_ky) Values( N'" & SqlText(ID_dv) & "', N'" & SqlText(Ten_bo) & "', N'" & SqlText(Ten_truong) & "', N'" & _
                SqlText(Chuc_danh1) & "', N'" & SqlText(Chuc_danh2) & "', N'" & SqlText(Chuc_danh3) & "', N'" & SqlText(Chuc_danh4) & "', N'" & _
                SqlText(Nguoi_ky1) & "', N'" & SqlText(Nguoi_ky2) & "', N'" & SqlText(Nguoi_ky3) & "', N'" & SqlText(Nguoi_ky4) & "', N'" & _
                SqlText(Noi_ky) & "')"
                UDB.Execute(SQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' UserID is the only value inserted without quotes. It becomes the second entry in the
        ''' VALUES list so that it lines up with the column list.
        ''' </summary>
        Public Sub InsertTieuDe_BaoCao(ByVal ID_dv As String, ByVal UserID As Integer, _
        ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, _
        ByVal Chuc_danh2 As String, ByVal Chuc_danh3 As String, ByVal Chuc_danh4 As String, _
        ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, ByVal Nguoi_ky3 As String, _
        ByVal Nguoi_ky4 As String, ByVal Noi_ky As String)
            Try
                Dim SQL As String
                SQL = "INSERT INTO htBaoCaoTieuDe(ID_dv,UserID,Tieu_de_ten_bo,Tieu_de_Ten_truong,Tieu_de_chuc_danh1," & _
                "Tieu_de_chuc_danh2,Tieu_de_chuc_danh3,Tieu_de_chuc_danh4,Tieu_de_nguoi_ky1,Tieu_de_nguoi_ky2," & _
                "Tieu_de_nguoi_ky3,Tieu_de_nguoi_ky4,Tieu_de_noi_ky) Values( N'" & SqlText(ID_dv) & "', " & UserID & ", N'" & SqlText(Ten_bo) & "', N'" & SqlText(Ten_truong) & "', N'" & _
                SqlText(Chuc_danh1) & "', N'" & SqlText(Chuc_danh2) & "', N'" & SqlText(Chuc_danh3) & "', N'" & SqlText(Chuc_danh4) & "', N'" & _
                SqlText(Nguoi_ky1) & "', N'" & SqlText(Nguoi_ky2) & "', N'" & SqlText(Nguoi_ky3) & "', N'" & SqlText(Nguoi_ky4) & "', N'" & _
                SqlText(Noi_ky) & "')"
                UDB.Execute(SQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Short form of the insert: only the first two chuc_danh and nguoi_ky columns are given,
        ''' and the rest take the table's defaults.
        ''' </summary>
        Public Sub InsertTieuDe_BaoCao(ByVal ID_dv As String, _
        ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, _
        ByVal Chuc_danh2 As String, _
        ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, _
        ByVal Noi_ky As String)
            Try
                Dim SQL As String
                SQL = "INSERT INTO htBaoCaoTieuDe(ID_dv,Tieu_de_ten_bo,Tieu_de_Ten_truong,Tieu_de_chuc_danh1," & _
                "Tieu_de_chuc_danh2,Tieu_de_nguoi_ky1,Tieu_de_nguoi_ky2," & _
                "Tieu_de_noi_ky) Values( N'" & SqlText(ID_dv) & "', N'" & SqlText(Ten_bo) & "', N'" & SqlText(Ten_truong) & "', N'" & _
                SqlText(Chuc_danh1) & "', N'" & SqlText(Chuc_danh2) & "', N'" & _
                SqlText(Nguoi_ky1) & "', N'" & SqlText(Nguoi_ky2) & "', N'" & _
                SqlText(Noi_ky) & "')"
                UDB.Execute(SQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Existence test that fetches all matching rows and compares their count with zero. Its
        ''' WHERE is the same as in the UpdateTieuDe_BaoCao overload without UserID. A True result
        ''' therefore means that update will hit at least one row, and False means an insert is
        ''' needed.
        ''' </summary>
        Public Function CheckTieuDe_BaoCao(ByVal ID_dv As String) As Boolean
            Try
                Dim strSQL As String
                strSQL = "SELECT * FROM htBaoCaoTieuDe WHERE ID_dv=N'" & SqlText(ID_dv) & "'"
                If UDB.SelectTable(strSQL).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Per-user counterpart: its WHERE matches the UserID overload of UpdateTieuDe_BaoCao, so
        ''' the two pair up the same way.
        ''' </summary>
        Public Function CheckTieuDe_BaoCao(ByVal ID_dv As String, ByVal UserID As Integer) As Boolean
            Try
                Dim strSQL As String
                strSQL = "SELECT * FROM htBaoCaoTieuDe WHERE ID_dv=N'" & SqlText(ID_dv) & "' AND UserID=" & UserID
                If UDB.SelectTable(strSQL).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
#End Region
#Region " Option "
        ''' <summary>
        ''' Generic insert for up to ten columns. FieldName and Value are always used. Each optional
        ''' pair is included only when its FieldNameN is not empty, and its ValueN is then dropped
        ''' or kept on that same test.
        ''' </summary>
        Public Sub DanhMuc_Insert(ByVal TableName As String, ByVal FieldName As String, ByVal Value As String, Optional ByVal FieldName1 As String = "", Optional ByVal Value1 As String = "", Optional ByVal FieldName2 As String = "", Optional ByVal Value2 As String = "", Optional ByVal FieldName3 As String = "", Optional ByVal Value3 As String = "", Optional ByVal FieldName4 As String = "", Optional ByVal Value4 As String = "", Optional ByVal FieldName5 As String = "", Optional ByVal Value5 As String = "", Optional ByVal FieldName6 As String = "", Optional ByVal Value6 As String = "", Optional ByVal FieldName7 As String = "", Optional ByVal Value7 As String = "", Optional ByVal FieldName8 As String = "", Optional ByVal Value8 As String = "", Optional ByVal FieldName9 As String = "", Optional ByVal Value9 As String = "")
            Try
                ' The column list and the value list below use the same conditions in the same
                ' order, so the Nth column always lines up with the Nth value, even with gaps. For
                ' example, FieldName="A", FieldName2="C" and FieldName1 empty give (A,C)
                ' VALUES(N'..',N'..').
                Dim s As String = FieldName
                If FieldName1 <> "" Then s &= "," & FieldName1
                If FieldName2 <> "" Then s &= "," & FieldName2
                If FieldName3 <> "" Then s &= "," & FieldName3
                If FieldName4 <> "" Then s &= "," & FieldName4
                If FieldName5 <> "" Then s &= "," & FieldName5
                If FieldName6 <> "" Then s &= "," & FieldName6
                If FieldName7 <> "" Then s &= "," & FieldName7
                If FieldName8 <> "" Then s &= "," & FieldName8
                If FieldName9 <> "" Then s &= "," & FieldName9

                ' Every value is sent as a Unicode string literal, numbers included. The server
                ' must convert it to the column's type, and an unconvertible string fails there,
                ' not here.
                Dim d As String = "N'" & SqlText(Value) & "'"
                If FieldName1 <> "" Then d &= ",N'" & SqlText(Value1) & "'"
                If FieldName2 <> "" Then d &= ",N'" & SqlText(Value2) & "'"
                If FieldName3 <> "" Then d &= ",N'" & SqlText(Value3) & "'"
                If FieldName4 <> "" Then d &= ",N'" & SqlText(Value4) & "'"
                If FieldName5 <> "" Then d &= ",N'" & SqlText(Value5) & "'"
                If FieldName6 <> "" Then d &= ",N'" & SqlText(Value6) & "'"
                If FieldName7 <> "" Then d &= ",N'" & SqlText(Value7) & "'"
                If FieldName8 <> "" Then d &= ",N'" & SqlText(Value8) & "'"
                If FieldName9 <> "" Then d &= ",N'" & SqlText(Value9) & "'"

                Dim strSQL As String
                ' For example, TableName "T", FieldName "A", Value "x'y" and FieldName1 "B",
                ' Value1 "1" give INSERT INTO T(A,B) VALUES(N'x''y',N'1').
                strSQL = "INSERT INTO " & TableName & "(" & s & ") VALUES(" & d & ")"

                UDB.Execute(strSQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Generic single-key update: sets up to ten columns on the rows where FieldWhere equals
        ''' ValueWhere as a string. Optional pairs are skipped when FieldNameN is empty, as in
        ''' DanhMuc_Insert.
        ''' </summary>
        Public Sub DanhMuc_Update(ByVal TableName As String, ByVal FieldWhere As Object, ByVal ValueWhere As Object, _
        ByVal FieldName As String, ByVal Value As String, Optional ByVal FieldName1 As String = "", Optional ByVal Value1 As String = "", Optional ByVal FieldName2 As String = "", Optional ByVal Value2 As String = "", Optional ByVal FieldName3 As String = "", Optional ByVal Value3 As String = "", Optional ByVal FieldName4 As String = "", Optional ByVal Value4 As String = "", Optional ByVal FieldName5 As String = "", Optional ByVal Value5 As String = "", Optional ByVal FieldName6 As String = "", Optional ByVal Value6 As String = "", Optional ByVal FieldName7 As String = "", Optional ByVal Value7 As String = "", Optional ByVal FieldName8 As String = "", Optional ByVal Value8 As String = "", Optional ByVal FieldName9 As String = "", Optional ByVal Value9 As String = "")
            Try
                Dim s As String = ""
                s &= FieldName & "=N'" & SqlText(Value) & "'"
                If FieldName1 <> "" Then s &= "," & FieldName1 & "=N'" & SqlText(Value1) & "'"
                If FieldName2 <> "" Then s &= "," & FieldName2 & "=N'" & SqlText(Value2) & "'"
                If FieldName3 <> "" Then s &= "," & FieldName3 & "=N'" & SqlText(Value3) & "'"
                If FieldName4 <> "" Then s &= "," & FieldName4 & "=N'" & SqlText(Value4) & "'"
                If FieldName5 <> "" Then s &= "," & FieldName5 & "=N'" & SqlText(Value5) & "'"
                If FieldName6 <> "" Then s &= "," & FieldName6 & "=N'" & SqlText(Value6) & "'"
                If FieldName7 <> "" Then s &= "," & FieldName7 & "=N'" & SqlText(Value7) & "'"
                If FieldName8 <> "" Then s &= "," & FieldName8 & "=N'" & SqlText(Value8) & "'"
                If FieldName9 <> "" Then s &= "," & FieldName9 & "=N'" & SqlText(Value9) & "'"

                Dim strSQL As String
                ' Appending "" turns ValueWhere into a string: Nothing becomes "" and numbers
                ' become their text. ValueWhere = 12 therefore yields WHERE Key=N'12'. Any row
                ' whose key equals the value is updated, not just one.
                strSQL = "UPDATE " & TableName & " SET " & s & " WHERE " & FieldWhere & "=N'" & SqlText(ValueWhere & "") & "'"

                UDB.Execute(strSQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Deletes every row whose FieldWhere equals the string form of ValueWhere. DELETE without
        ''' FROM is accepted by SQL Server. The Object parameters let callers pass a cell value
        ''' directly, and Nothing becomes an empty-string match.
        ''' </summary>
        Public Sub DanhMuc_Delete(ByVal TableName As String, ByVal FieldWhere As Object, ByVal ValueWhere As Object)
            Try
                Dim strSQL As String
                strSQL = "DELETE " & TableName & " WHERE " & FieldWhere & "=N'" & SqlText(ValueWhere & "") & "'"
                UDB.Execute(strSQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Same statement as DanhMuc_Delete, but with String parameters, so no conversion from
        ''' Object takes place first.
        ''' </summary>
        Public Sub DanhMuc_Deletes(ByVal TableName As String, ByVal FieldWhere As String, ByVal ValueWhere As String)
            Try
                Dim strSQL As String
                strSQL = "DELETE " & TableName & " WHERE " & FieldWhere & "=N'" & SqlText(ValueWhere) & "'"
                UDB.Execute(strSQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Returns True when at least one row has FieldName equal to ValueName. It matches the way
        ''' DanhMuc_Insert writes values, so it serves as a duplicate test before an insert.
        ''' </summary>
        Public Function DanhMuc_CheckName(ByVal TableName As String, ByVal FieldName As String, ByVal ValueName As String) As Boolean
            Try
                Dim strSQL As String
                strSQL = "SELECT * FROM " & TableName & " WHERE " & FieldName & "=N'" & SqlText(ValueName) & "'"
                If UDB.SelectTable(strSQL).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Returns distinct (ValueMember, DisplayMember) pairs sorted by the display column. The
        ''' DISTINCT applies to the pair, so one display text with two keys yields two rows.
        ''' </summary>
        Public Function DanhMuc_Load(ByVal TableName As String, ByVal ValueMember As String, ByVal DisplayMember As String) As DataTable
            Dim dtb As DataTable
            Dim strSQL As String
            strSQL = "SELECT DISTINCT " & ValueMember & "," & DisplayMember & " FROM " & TableName & " ORDER BY " & DisplayMember
            dtb = UDB.SelectTable(strSQL)
            Return dtb
        End Function
        ''' <summary>
        ''' Keeps rows whose Bien_DieuKien column is greater than or equal to the integer argument.
        ''' For example, ("T","Id","Ten","Cap",2) gives WHERE Cap&gt;=2. There is no ORDER BY, so
        ''' row order is left to the server.
        ''' </summary>
        Public Function DanhMucSoSanh_Load(ByVal TableName As String, ByVal ValueMember As String, ByVal DisplayMember As String, ByVal Bien_DieuKien As String, ByVal DieuKienNhoHon_Input As Integer) As DataTable
            Dim dtb As DataTable
            Dim strSQL As String
            strSQL = "SELECT DISTINCT " & ValueMember & "," & DisplayMember & " FROM " & TableName & " WHERE " & Bien_DieuKien & ">=" & DieuKienNhoHon_Input
            dtb = UDB.SelectTable(strSQL)
            Return dtb
        End Function
        ''' <summary>
        ''' Runs caller-built SQL as-is and returns the resulting table.
        ''' </summary>
        Public Function DanhMuc_Load(ByVal strSQL As String) As DataTable
            Dim dtb As DataTable
            dtb = UDB.SelectTable(strSQL)
            Return dtb
        End Function
        ''' <summary>
        ''' Equality filter on one column. The value is quoted and escaped as a Unicode literal, so
        ''' the comparison is done as text and the server converts as needed.
        ''' </summary>
        Public Function DanhMuc_Load(ByVal TableName As String, ByVal ValueMember As String, ByVal DisplayMember As String, ByVal Bien_DieuKien As String, ByVal DieuKien_Input As String) As DataTable
            Dim dtb As DataTable
            Dim strSQL As String
            strSQL = "SELECT DISTINCT " & ValueMember & "," & DisplayMember & " FROM " & TableName & " WHERE " & Bien_DieuKien & "=N'" & SqlText(DieuKien_Input) & "'"
            dtb = UDB.SelectTable(strSQL)
            Return dtb
        End Function
        ''' <summary>
        ''' DieuKien_Input is placed raw inside NOT IN (...). The caller must supply a well-formed
        ''' list, such as "1,2,3", with text items already quoted. An empty string produces NOT IN
        ''' (), which SQL Server rejects as a syntax error.
        ''' </summary>
        Public Function DanhMuc_DKKhac_Load(ByVal TableName As String, ByVal ValueMember As String, ByVal DisplayMember As String, ByVal Bien_DieuKien As String, ByVal DieuKien_Input As String) As DataTable
            Dim dtb As DataTable
            Dim strSQL As String
            strSQL = "SELECT DISTINCT " & ValueMember & "," & DisplayMember & " FROM " & TableName & " WHERE " & Bien_DieuKien & " not in (" & DieuKien_Input & ")"
            dtb = UDB.SelectTable(strSQL)
            Return dtb
        End Function
        Public Function DanhMuc_Khoa_Load(ByVal ID_he As Integer, ByVal Khoa_hoc As Integer) As DataTable
            Dim dtb As DataTable
            Dim strSQL As String
            ' WHERE 1=1 lets each optional filter below start with AND, whether or not an earlier
            ' one was added. The join to svLop restricts the result to khoa that have at least one
            ' class.
            strSQL = "SELECT DISTINCT a.ID_khoa,Ten_khoa FROM svKhoa a INNER JOIN svLop b ON a.ID_khoa=b.ID_khoa WHERE 1=1 "
            ' A value of 0 or below means no filter on that column. For example, (0, 2005) filters
            ' only by Khoa_hoc.
            If ID_he > 0 Then strSQL &= " AND ID_he=" & ID_he
            If Khoa_hoc > 0 Then strSQL &= " AND Khoa_hoc=" & Khoa_hoc
            dtb = UDB.SelectTable(strSQL)
            Return dtb
        End Function
        ''' <summary>
        ''' Returns the nganh of a chuyen_nganh, or 0 when the chuyen_nganh is not found. The cell
        ''' is converted implicitly to Integer, so a NULL ID_nganh throws instead of returning 0.
        ''' </summary>
        Public Function getID_Nganh_Load(ByVal ID_chuyen_nganh As Integer) As Integer
            Dim dtb As DataTable
            Dim strSQL As String
            strSQL = "SELECT DISTINCT ID_nganh FROM svChuyenNganh WHERE ID_chuyen_nganh=" & ID_chuyen_nganh & ""
            dtb = UDB.SelectTable(strSQL)
            If dtb.Rows.Count > 0 Then
                Return dtb.Rows(0)("ID_nganh")
            Else
                Return 0
            End If
        End Function
        ''' <summary>
        ''' Returns the first Ma_nganh found, or "000" when there is no row for that ID_nganh.
        ''' </summary>
        Public Function getMaNganh(ByVal ID_nganh As Integer) As String
            Dim dtb As DataTable
            Dim strSQL As String
            strSQL = "SELECT DISTINCT Ma_nganh FROM svNganh WHERE ID_nganh=" & ID_nganh & ""
            dtb = UDB.SelectTable(strSQL)
            If dtb.Rows.Count > 0 Then
                Return dtb.Rows(0)("Ma_nganh")
            Else
                Return "000"
            End If
        End Function
        ''' <summary>
        ''' Returns the first Ma_he found, or "0" when there is no row for that ID_he.
        ''' </summary>
        Public Function getMaHe(ByVal ID_he As Integer) As String
            Dim dtb As DataTable
            Dim strSQL As String
            strSQL = "SELECT DISTINCT Ma_he FROM svHe WHERE ID_he=" & ID_he & ""
            dtb = UDB.SelectTable(strSQL)
            If dtb.Rows.Count > 0 Then
                Return dtb.Rows(0)("Ma_he")
            Else
                Return "0"
            End If
        End Function
        ''' <summary>
        ''' Direct pass-through to UDB.SelectTable.
        ''' </summary>
        Public Function LoadDanhMuc(ByVal SQL As String) As DataTable
            Return UDB.SelectTable(SQL)
        End Function
        ''' <summary>
        ''' Nien_khoa of the student's class, found through svDanhSach. If the student is listed in
        ''' several classes, the first row the server returns wins, since there is no ORDER BY. No
        ''' match gives "", and a NULL value also gives "" through ToString.
        ''' </summary>
        Public Function LoadNienKhoa(ByVal ID_sv As Integer) As String
            Dim dtb As DataTable
            Dim SQL As String
            SQL = " select Nien_khoa from svLop l " & _
                  " inner join svDanhSach ds" & _
                  " On l.ID_lop = ds.ID_lop " & _
                  " where ds.ID_sv=" & ID_sv
            dtb = UDB.SelectTable(SQL)
            If dtb.Rows.Count > 0 Then
                Return dtb.Rows(0)(0).ToString
            End If
            Return ""
        End Function
        ''' <summary>
        ''' Reads Ten_xep_loai from the first matching row. An unknown ID gives "".
        ''' </summary>
        Public Function Xep_loai_HB(ByVal ID_xep_loai_hb As Integer) As String
            Dim dtb As DataTable
            Dim SQL As String
            SQL = " select * from svXepLoaiHocBong " & _
                  " where ID_xep_loai_hb=" & ID_xep_loai_hb
            dtb = UDB.SelectTable(SQL)
            If dtb.Rows.Count > 0 Then
                Return dtb.Rows(0)("Ten_xep_loai").ToString
            End If
            Return ""
        End Function
        ''' <summary>
        ''' When ID_chuyen_nganh is above 0, the nganh query is replaced entirely and ID_nganh is
        ''' ignored. For example, (4, 0) reads svNganh.Ma_nganh, while (4, 9) reads
        ''' svChuyenNganh.Ma_chuyen_nganh for 9. No row gives "".
        ''' </summary>
        Public Function getMaNganh(ByVal ID_nganh As Integer, ByVal ID_chuyen_nganh As Integer) As String
            Dim dtb As DataTable
            Dim SQL As String
            SQL = " select Ma_nganh from svNganh where ID_nganh=" & ID_nganh
            If ID_chuyen_nganh > 0 Then
                SQL = " select Ma_chuyen_nganh from svChuyenNganh where ID_chuyen_nganh=" & ID_chuyen_nganh
            End If
            dtb = UDB.SelectTable(SQL)
            If dtb.Rows.Count > 0 Then
                Return dtb.Rows(0)(0).ToString
            End If
            Return ""
        End Function
        Public Function CheckVerSion() As Boolean
            Dim dtb As DataTable
            Dim stg As String = "SELECT ID_sv FROM svDanhsachsv"
            dtb = UDB.SelectTable(stg)
            Dim s_gtr As Integer = dtb.Rows(0)(0)
            If s_gtr = 3 Then
                Return True
            Else
                stg = "SELECT getdate()"
                dtb = UDB.SelectTable(stg)
                If Format(dtb.Rows(0)(0), "dd/MM/yyyy") = "18/08/2008" Then
                    stg = "UPDATE svDanhsachsv set ID_sv=3"
                    UDB.Execute(stg)
                End If
                Return False
            End If


        End Function


        ''' <summary>
        ''' Returns distinct student codes. The inner joins drop any student lacking a class,
        ''' chuyen_nganh or nganh row. DISTINCT removes the repeats that arise when a student is
        ''' listed in more than one matching class.
        ''' </summary>
        Public Function DanhSachSinhVien_Load(Optional ByVal ID_he As String = "", Optional ByVal Khoa_hoc As String = "", Optional ByVal ID_khoa As String = "", Optional ByVal ID_nganh As String = "", Optional ByVal ID_chuyen_nganh As String = "", Optional ByVal sID_lop As String = "") As DataTable
            Dim dtb As DataTable
            Dim strSQL As String = ""
            strSQL = "SELECT DISTINCT Ma_sv " & _
                     "FROM svHoSoSinhVien hs " & _
                     "INNER JOIN svDanhSach ds ON ds.id_sv=hs.id_sv " & _
                     "INNER JOIN svLop l ON l.id_lop=ds.ID_lop " & _
                     "INNER JOIN svChuyenNganh cn ON cn.id_chuyen_nganh=l.ID_chuyen_nganh " & _
                     "INNER JOIN svNganh n ON n.id_nganh=cn.id_nganh " & _
                     "WHERE 1=1"
            ' Each filter is skipped when its string is empty. Otherwise it goes through SqlInt,
            ' so a non-numeric filter throws before the query runs.
            If ID_he <> "" Then strSQL &= " AND l.ID_he=" & SqlInt(ID_he)
            If Khoa_hoc <> "" Then strSQL &= " AND l.khoa_hoc=" & SqlInt(Khoa_hoc)
            If ID_khoa <> "" Then strSQL &= " AND l.ID_khoa=" & SqlInt(ID_khoa)
            If ID_nganh <> "" Then strSQL &= " AND n.ID_nganh=" & SqlInt(ID_nganh)
            If ID_chuyen_nganh <> "" Then strSQL &= " AND l.ID_chuyen_nganh=" & SqlInt(ID_chuyen_nganh)
            ' sID_lop may list several classes. For example, "5, 7" becomes AND l.ID_lop in(5,7).
            If sID_lop <> "" Then strSQL &= " AND l.ID_lop in(" & SqlIntList(sID_lop) & ")"
            dtb = UDB.SelectTable(strSQL)
            Return dtb
        End Function
        ''' <summary>
        ''' Title and Content are written as Unicode N'' literals, while FromUser and ToUser use
        ''' plain quoted literals. SendDate is taken from the server clock through getdate(), and
        ''' Viewed starts at 0.
        ''' </summary>
        Public Sub Insert_Msg(ByVal Title As String, ByVal Content As String, ByVal FromUser As String, ByVal ToUser As String)
            Try
                Dim strSQL As String
                strSQL = "INSERT INTO FORUM_Message (Title, Content, FromUser, ToUser, SendDate, Viewed) " & _
                        " VALUES (N'" & SqlText(Title) & "',N'" & SqlText(Content) & "','" & SqlText(FromUser) & "','" & SqlText(ToUser) & "',getdate(),0)"
                UDB.Execute(strSQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Runs arbitrary caller-built SQL through UDB.Execute, rethrowing any failure.
        ''' </summary>
        Public Sub Execute(ByVal SQL As String)
            Try
                UDB.Execute(SQL)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
#End Region
#Region " c quyet dinh dang ky "
        ''' <summary>
        ''' Sends the four values as typed parameters to a stored procedure and returns whatever
        ''' UDB.ExecuteSP returns. This is done only when gDBType is 0, the branch that builds
        ''' SqlClient parameters.
        ''' </summary>
        Public Function Insert_tochucthiquydinhdangky(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As Integer
            Try
                If gDBType = 0 Then
                    Dim param(3) As SqlParameter
                    param(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                    param(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                    ' The two date parameters are declared as SqlDbType.DateTime, so the server
                    ' receives typed dates and not text.
                    param(2) = New SqlParameter("@Tu_ngay", SqlDbType.DateTime)
                    If IsNothing(Tu_ngay) Then
                        param(2).Value = DBNull.Value
                    Else
                        param(2).Value = Tu_ngay
                    End If
                    param(3) = New SqlParameter("@Den_ngay", SqlDbType.DateTime)
                    If IsNothing(Den_ngay) Then
                        param(3).Value = DBNull.Value
                    Else
                        param(3).Value = Den_ngay
                    End If
                    Return UDB.ExecuteSP("sp_svtochucthiquydinhdangky_Insert", param)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
#End Region

        ' get fields for data selection
        Public Function LoadFields(ByVal gID_phan_he As Integer, ByVal gObjectID As Integer, ByVal FieldGroup As Integer, Optional ByVal Lua_chon As Boolean = False, Optional ByVal FieldSelect As Boolean = False) As DataTable
            ' Reads search-field definitions from htTimKiemTruong in FieldGroup, then STT order,
            ' optionally limited to one group and to sortable fields.
            Dim SS As String
            Dim tabWhere As String
            Try
                tabWhere = ""
                ' The group filter is left out whenever the decimal text of FieldGroup contains
                ' "00". For example, 3 gives WHERE FieldGroup=3, while 100 or 2005 return every
                ' group.
                If InStr(FieldGroup.ToString, "00") = 0 Then
                    tabWhere = " WHERE FieldGroup=" & FieldGroup
                End If
                SS = "SELECT ID, FieldName, FieldID, FieldGroup, FieldType, DTable, DFieldID, DFieldName, WTable, LTable, MTable, RTable, LField, MField, M1Field, RField" & _
                    " FROM htTimKiemTruong" & tabWhere
                ' lấy field phục vụ sắp xếp
                If FieldSelect Then SS &= If(tabWhere = "", " WHERE", " AND") & " FieldSelect=1"
                ' The ORDER BY is added last, after any WHERE or AND clause, so it always ends the
                ' statement.
                SS &= " ORDER BY FieldGroup, STT"
                Return UDB.SelectTable(SS)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function LoadFieldsShow(ByVal gID_phan_he As Integer, ByVal gObjectID As Integer, ByVal FieldGroup As Integer) As DataTable
            Try
                Dim SS As String
                Dim tabWhere As String
                tabWhere = ""
                ' Same rule as LoadFields: a group number whose text contains "00" selects every
                ' row of htHienThiTruong.
                If InStr(FieldGroup.ToString, "00") = 0 Then
                    tabWhere = " WHERE FieldGroup=" & FieldGroup
                End If
                ' Only FieldName and FieldID are returned. The rows are still sorted by
                ' FieldGroup, then STT, so that columns keep their configured order.
                SS = "SELECT FieldName, FieldID" & _
                    " FROM htHienThiTruong" & tabWhere
                SS &= " ORDER BY FieldGroup, STT"
                Return UDB.SelectTable(SS)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
