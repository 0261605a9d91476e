Imports GarviLin.Machine
Imports System.Data.SqlClient
Public Class DanhMuc_DAL
    ''' <summary>
    ''' Turns a value into text for use inside an N'...' literal. Nothing and DBNull both become the
    ''' empty string, and each single quote is doubled so the value cannot end the literal early;
    ''' for example O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return Replace(CStr(value), "'", "''")
    End Function
    ''' <summary>
    ''' Rebuilds a comma-separated list of whole numbers in a fixed form. For example " 3, 5 "
    ''' becomes "3,5". Any piece that does not parse as an integer throws a FormatException before a
    ''' query is built. An empty input also throws, because splitting it gives one empty piece, so
    ''' callers test for "" first.
    ''' </summary>
    Private Shared Function SqlIntList(ByVal value As String) As String
        Dim parts As String() = value.Split(","c)
        For i As Integer = 0 To parts.Length - 1
            ' Parsing and printing with the invariant culture keeps each number as plain ASCII
            ' digits with no group separators, whatever culture the thread uses.
            parts(i) = Integer.Parse(parts(i).Trim(), Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
        Next
        Return String.Join(",", parts)
    End Function
#Region "For Module BaoCaoTieuDe"
    ''' <summary>
    ''' Returns every report-title row for one unit, whatever its UserID. The table comes straight
    ''' from UDB.SelectTable.
    ''' </summary>
    Public Function LoadTieuDe_BaoCao(ByVal ID_dv As String) As DataTable
        Try
            Dim sSQL As String = "Select * from htBaoCaoTieuDe where ID_dv=N'" & SqlText(ID_dv) & "'"
            Return UDB.SelectTable(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Narrows the lookup to one unit and one user. UserID is an Integer, so it is joined into the
    ''' text unquoted.
    ''' </summary>
    Public Function LoadTieuDe_BaoCao(ByVal ID_dv As String, ByVal UserID As Integer) As DataTable
        Try
            Dim sSQL As String = "Select * from htBaoCaoTieuDe where ID_dv=N'" & SqlText(ID_dv) & "' AND UserID=" & UserID
            Return UDB.SelectTable(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Rewrites all eleven title, signer-title, signer-name and place fields of the rows matching
    ''' both unit and user. Every field is overwritten, so a caller that wants to keep a field must
    ''' pass its current value back in.
    ''' </summary>
    Public Sub UpdateTieuDe_BaoCao(ByVal ID_dv As String, ByVal UserID As Integer, ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, ByVal Chuc_danh2 As String, ByVal Chuc_danh3 As String, ByVal Chuc_danh4 As String, ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, ByVal Nguoi_ky3 As String, ByVal Nguoi_ky4 As String, ByVal Noi_ky As String)
        Try
            Dim sSQL As String = "UPDATE htBaoCaoTieuDe Set  Tieu_de_ten_bo=N'" & SqlText(Ten_bo) & "', Tieu_de_Ten_truong=N'" & SqlText(Ten_truong) & "', Tieu_de_chuc_danh1=N'" & SqlText(Chuc_danh1) & "', Tieu_de_chuc_danh2=N'" & SqlText(Chuc_danh2) & "', Tieu_de_chuc_danh3=N'" & SqlText(Chuc_danh3) & "', Tieu_de_chuc_danh4=N'" & SqlText(Chuc_danh4) & "', Tieu_de_nguoi_ky1=N'" & SqlText(Nguoi_ky1) & "', Tieu_de_nguoi_ky2=N'" & SqlText(Nguoi_ky2) & "', Tieu_de_nguoi_ky3=N'" & SqlText(Nguoi_ky3) & "', Tieu_de_nguoi_ky4=N'" & SqlText(Nguoi_ky4) & "', Tieu_de_noi_ky=N'" & SqlText(Noi_ky) & "' WHERE ID_dv=N'" & SqlText(ID_dv) & "' AND UserID=" & UserID
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Only touches the first two signer titles and names plus the top titles and place. It matches
    ''' on unit alone, so every user's row for that unit gets these values, and fields 3 and 4 are
    ''' left as they were.
    ''' </summary>
    Public Sub UpdateTieuDe_BaoCao(ByVal ID_dv As String, ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, ByVal Chuc_danh2 As String, ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, ByVal Noi_ky As String)
        Try
            Dim sSQL As String = "UPDATE htBaoCaoTieuDe Set  Tieu_de_ten_bo=N'" & SqlText(Ten_bo) & "', Tieu_de_Ten_truong=N'" & SqlText(Ten_truong) & "', Tieu_de_chuc_danh1=N'" & SqlText(Chuc_danh1) & "', Tieu_de_chuc_danh2=N'" & SqlText(Chuc_danh2) & "', Tieu_de_nguoi_ky1=N'" & SqlText(Nguoi_ky1) & "', Tieu_de_nguoi_ky2=N'" & SqlText(Nguoi_ky2) & "', Tieu_de_noi_ky=N'" & SqlText(Noi_ky) & "' WHERE ID_dv=N'" & SqlText(ID_dv) & "'"
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Inserts a full title row without a UserID column. The row therefore gets whatever value the
    ''' table supplies for UserID when it is left out.
    ''' </summary>
    Public Sub InsertTieuDe_BaoCao(ByVal ID_dv As String, ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, ByVal Chuc_danh2 As String, ByVal Chuc_danh3 As String, ByVal Chuc_danh4 As String, ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, ByVal Nguoi_ky3 As String, ByVal Nguoi_ky4 As String, ByVal Noi_ky As String)
        Try
            Dim sSQL As String = "INSERT INTO htBaoCaoTieuDe(ID_dv,Tieu_de_ten_bo,Tieu_de_Ten_truong,Tieu_de_chuc_danh1,Tieu_de_chuc_danh2,Tieu_de_chuc_danh3,Tieu_de_chuc_danh4,Tieu_de_nguoi_ky1,Tieu_de_nguoi_ky2,Tieu_de_nguoi_ky3,Tieu_de_nguoi_ky4,Tieu_de_noi_ky) Values( N'" & SqlText(ID_dv) & "', N'" & SqlText(Ten_bo) & "', N'" & SqlText(Ten_truong) & "', N'" & SqlText(Chuc_danh1) & "', N'" & SqlText(Chuc_danh2) & "', N'" & SqlText(Chuc_danh3) & "', N'" & SqlText(Chuc_danh4) & "', N'" & SqlText(Nguoi_ky1) & "', N'" & SqlText(Nguoi_ky2) & "', N'" & SqlText(Nguoi_ky3) & "', N'" & SqlText(Nguoi_ky4) & "', N'" & SqlText(Noi_ky) & "')"
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same insert as the overload above, plus UserID as an unquoted integer. The values follow the
    ''' column list in the same order.
    ''' </summary>
    Public Sub InsertTieuDe_BaoCao(ByVal ID_dv As String, ByVal UserID As Integer, ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, ByVal Chuc_danh2 As String, ByVal Chuc_danh3 As String, ByVal Chuc_danh4 As String, ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, ByVal Nguoi_ky3 As String, ByVal Nguoi_ky4 As String, ByVal Noi_ky As String)
        Try
            Dim sSQL As String = "INSERT INTO htBaoCaoTieuDe(ID_dv,UserID,Tieu_de_ten_bo,Tieu_de_Ten_truong,Tieu_de_chuc_danh1,Tieu_de_chuc_danh2,Tieu_de_chuc_danh3,Tieu_de_chuc_danh4,Tieu_de_nguoi_ky1,Tieu_de_nguoi_ky2,Tieu_de_nguoi_ky3,Tieu_de_nguoi_ky4,Tieu_de_noi_ky) Values( N'" & SqlText(ID_dv) & "', " & UserID & ", N'" & SqlText(Ten_bo) & "', N'" & SqlText(Ten_truong) & "', N'" & SqlText(Chuc_danh1) & "', N'" & SqlText(Chuc_danh2) & "', N'" & SqlText(Chuc_danh3) & "', N'" & SqlText(Chuc_danh4) & "', N'" & SqlText(Nguoi_ky1) & "', N'" & SqlText(Nguoi_ky2) & "', N'" & SqlText(Nguoi_ky3) & "', N'" & SqlText(Nguoi_ky4) & "', N'" & SqlText(Noi_ky) & "')"
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Short insert that fills only the first two signer titles and names. The other title columns
    ''' and UserID are left to the table's defaults.
    ''' </summary>
    Public Sub InsertTieuDe_BaoCao(ByVal ID_dv As String, ByVal Ten_bo As String, ByVal Ten_truong As String, ByVal Chuc_danh1 As String, ByVal Chuc_danh2 As String, ByVal Nguoi_ky1 As String, ByVal Nguoi_ky2 As String, ByVal Noi_ky As String)
        Try
            Dim sSQL As String = "INSERT INTO htBaoCaoTieuDe(ID_dv,Tieu_de_ten_bo,Tieu_de_Ten_truong,Tieu_de_chuc_danh1,Tieu_de_chuc_danh2,Tieu_de_nguoi_ky1,Tieu_de_nguoi_ky2,Tieu_de_noi_ky) Values( N'" & SqlText(ID_dv) & "', N'" & SqlText(Ten_bo) & "', N'" & SqlText(Ten_truong) & "', N'" & SqlText(Chuc_danh1) & "', N'" & SqlText(Chuc_danh2) & "', N'" & SqlText(Nguoi_ky1) & "', N'" & SqlText(Nguoi_ky2) & "', N'" & SqlText(Noi_ky) & "')"
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when at least one row exists for the unit, so the answer tells whether an
    ''' Update on the unit alone would touch anything. It loads the full rows just to count them.
    ''' </summary>
    Public Function CheckTieuDe_BaoCao(ByVal ID_dv As String) As Boolean
        Try
            Dim sSQL As String = "SELECT * FROM htBaoCaoTieuDe WHERE ID_dv=N'" & SqlText(ID_dv) & "'"
            If UDB.SelectTable(sSQL).Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same existence test as above, keyed on unit and user, which matches the rows the UserID
    ''' overloads of Update act on.
    ''' </summary>
    Public Function CheckTieuDe_BaoCao(ByVal ID_dv As String, ByVal UserID As Integer) As Boolean
        Try
            Dim sSQL As String = "SELECT * FROM htBaoCaoTieuDe WHERE ID_dv=N'" & SqlText(ID_dv) & "' AND UserID=" & UserID
            If UDB.SelectTable(sSQL).Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "For DanhMuc form"
    ''' <summary>
    ''' Builds one INSERT from up to ten name/value pairs. TableName and the field names go into the
    ''' text as written, and only the values are quoted.
    ''' </summary>
    Public Sub DanhMuc_Insert(ByVal TableName As String, ByVal FieldName As String, ByVal Value As String, Optional ByVal FieldName1 As String = "", Optional ByVal Value1 As String = "", Optional ByVal FieldName2 As String = "", Optional ByVal Value2 As String = "", Optional ByVal FieldName3 As String = "", Optional ByVal Value3 As String = "", Optional ByVal FieldName4 As String = "", Optional ByVal Value4 As String = "", Optional ByVal FieldName5 As String = "", Optional ByVal Value5 As String = "", Optional ByVal FieldName6 As String = "", Optional ByVal Value6 As String = "", Optional ByVal FieldName7 As String = "", Optional ByVal Value7 As String = "", Optional ByVal FieldName8 As String = "", Optional ByVal Value8 As String = "", Optional ByVal FieldName9 As String = "", Optional ByVal Value9 As String = "")
        Try
            ' The field list and the value list are built by two passes with the same tests, so
            ' the n-th field always lines up with the n-th value.
            Dim strField As String = FieldName
            ' Each optional pair is tested on its own, so a gap works. With FieldName1 empty and
            ' FieldName2 "B", the list is just "A,B", and Value1 is ignored because its field name
            ' is empty.
            If FieldName1 <> "" Then
                strField = strField & "," & FieldName1
            End If
            If FieldName2 <> "" Then
                strField = strField & "," & FieldName2
            End If
            If FieldName3 <> "" Then
                strField = strField & "," & FieldName3
            End If
            If FieldName4 <> "" Then
                strField = strField & "," & FieldName4
            End If
            If FieldName5 <> "" Then
                strField = strField & "," & FieldName5
            End If
            If FieldName6 <> "" Then
                strField = strField & "," & FieldName6
            End If
            If FieldName7 <> "" Then
                strField = strField & "," & FieldName7
            End If
            If FieldName8 <> "" Then
                strField = strField & "," & FieldName8
            End If
            If FieldName9 <> "" Then
                strField = strField & "," & FieldName9
            End If


            ' Every value is sent as a Unicode string literal. For example
            ' ("T","A","1",FieldName2:="B",Value2:="x") yields INSERT INTO T(A,B)
            ' VALUES(N'1',N'x'), so non-text columns depend on the server converting the string.
            Dim strValue As String = "N'" & SqlText(Value) & "'"
            If FieldName1 <> "" Then
                strValue = strValue & ",N'" & SqlText(Value1) & "'"
            End If
            If FieldName2 <> "" Then
                strValue = strValue & ",N'" & SqlText(Value2) & "'"
            End If
            If FieldName3 <> "" Then
                strValue = strValue & ",N'" & SqlText(Value3) & "'"
            End If
            If FieldName4 <> "" Then
                strValue = strValue & ",N'" & SqlText(Value4) & "'"
            End If
            If FieldName5 <> "" Then
                strValue = strValue & ",N'" & SqlText(Value5) & "'"
            End If
            If FieldName6 <> "" Then
                strValue = strValue & ",N'" & SqlText(Value6) & "'"
            End If
            If FieldName7 <> "" Then
                strValue = strValue & ",N'" & SqlText(Value7) & "'"
            End If
            If FieldName8 <> "" Then
                strValue = strValue & ",N'" & SqlText(Value8) & "'"
            End If
            If FieldName9 <> "" Then
                strValue = strValue & ",N'" & SqlText(Value9) & "'"
            End If

            Dim sSQL As String = "INSERT INTO " & TableName & "(" & strField & ") VALUES(" & strValue & ")"
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds one UPDATE with up to ten SET pairs, guarded the same way as DanhMuc_Insert. A pair
    ''' is only included when its field name is non-empty.
    ''' </summary>
    Public Sub DanhMuc_Update(ByVal TableName As String, ByVal FieldWhere As Object, ByVal ValueWhere As Object, ByVal FieldName As String, ByVal Value As String, Optional ByVal FieldName1 As String = "", Optional ByVal Value1 As String = "", Optional ByVal FieldName2 As String = "", Optional ByVal Value2 As String = "", Optional ByVal FieldName3 As String = "", Optional ByVal Value3 As String = "", Optional ByVal FieldName4 As String = "", Optional ByVal Value4 As String = "", Optional ByVal FieldName5 As String = "", Optional ByVal Value5 As String = "", Optional ByVal FieldName6 As String = "", Optional ByVal Value6 As String = "", Optional ByVal FieldName7 As String = "", Optional ByVal Value7 As String = "", Optional ByVal FieldName8 As String = "", Optional ByVal Value8 As String = "", Optional ByVal FieldName9 As String = "", Optional ByVal Value9 As String = "")
        Try
            Dim strSet As String = ""
            ' The first pair is required and has no leading comma; each later pair adds
            ' ",Field=N'value'".
            strSet = strSet & FieldName & "=N'" & SqlText(Value) & "'"
            If FieldName1 <> "" Then
                strSet = strSet & "," & FieldName1 & "=N'" & SqlText(Value1) & "'"
            End If
            If FieldName2 <> "" Then
                strSet = strSet & "," & FieldName2 & "=N'" & SqlText(Value2) & "'"
            End If
            If FieldName3 <> "" Then
                strSet = strSet & "," & FieldName3 & "=N'" & SqlText(Value3) & "'"
            End If
            If FieldName4 <> "" Then
                strSet = strSet & "," & FieldName4 & "=N'" & SqlText(Value4) & "'"
            End If
            If FieldName5 <> "" Then
                strSet = strSet & "," & FieldName5 & "=N'" & SqlText(Value5) & "'"
            End If
            If FieldName6 <> "" Then
                strSet = strSet & "," & FieldName6 & "=N'" & SqlText(Value6) & "'"
            End If
            If FieldName7 <> "" Then
                strSet = strSet & "," & FieldName7 & "=N'" & SqlText(Value7) & "'"
            End If
            If FieldName8 <> "" Then
                strSet = strSet & "," & FieldName8 & "=N'" & SqlText(Value8) & "'"
            End If
            If FieldName9 <> "" Then
                strSet = strSet & "," & FieldName9 & "=N'" & SqlText(Value9) & "'"
            End If

            ' FieldWhere is an Object and is joined in through its string form. ValueWhere is
            ' always compared as a Unicode literal, and every row with that value is updated, not
            ' just one.
            Dim sSQL As String = "UPDATE " & TableName & " SET " & strSet & " WHERE " & FieldWhere & "=N'" & SqlText(ValueWhere) & "'"
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every row whose FieldWhere column equals ValueWhere. "DELETE table WHERE" is the
    ''' T-SQL form that leaves out FROM.
    ''' </summary>
    Public Sub DanhMuc_Delete(ByVal TableName As String, ByVal FieldWhere As Object, ByVal ValueWhere As Object)
        Try
            Dim sSQL As String = "DELETE " & TableName & " WHERE " & FieldWhere & "=N'" & SqlText(ValueWhere) & "'"
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same statement as DanhMuc_Delete; only the parameter types differ (String instead
    ''' of Object).
    ''' </summary>
    Public Sub DanhMuc_Deletes(ByVal TableName As String, ByVal FieldWhere As String, ByVal ValueWhere As String)
        Try
            Dim sSQL As String = "DELETE " & TableName & " WHERE " & FieldWhere & "=N'" & SqlText(ValueWhere) & "'"
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when any row already holds ValueName in FieldName. A caller can use this to
    ''' check for a duplicate name before inserting or renaming.
    ''' </summary>
    Public Function DanhMuc_CheckName(ByVal TableName As String, ByVal FieldName As String, ByVal ValueName As String) As Boolean
        Try
            Dim sSQL As String = "SELECT * FROM " & TableName & " WHERE " & FieldName & "=N'" & SqlText(ValueName) & "'"
            If UDB.SelectTable(sSQL).Rows.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads distinct value/display pairs sorted by the display column. The result suits a list or
    ''' combo source that needs unique entries.
    ''' </summary>
    Public Function DanhMuc_Load(ByVal TableName As String, ByVal ValueMember As String, ByVal DisplayMember As String) As DataTable
        Dim sSQL As String = "SELECT DISTINCT " & ValueMember & "," & DisplayMember & " FROM " & TableName + " ORDER BY " & DisplayMember
        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        Return dtable
    End Function
    ''' <summary>
    ''' Keeps rows where Bien_DieuKien is greater than or equal to the integer given, with no ORDER
    ''' BY. For example, Bien_DieuKien "Khoa_hoc" and 2010 gives WHERE Khoa_hoc&gt;=2010.
    ''' </summary>
    Public Function DanhMucSoSanh_Load(ByVal TableName As String, ByVal ValueMember As String, ByVal DisplayMember As String, ByVal Bien_DieuKien As String, ByVal DieuKienNhoHon_Input As Integer) As DataTable
        Dim sSQL As String = "SELECT DISTINCT " & ValueMember & "," & DisplayMember & " FROM " & TableName + " WHERE " & Bien_DieuKien & ">=" & DieuKienNhoHon_Input
        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        Return dtable
    End Function
    ''' <summary>
    ''' Runs the caller's full SELECT text unchanged and returns the table.
    ''' </summary>
    Public Function DanhMuc_Load(ByVal strSQL As String) As DataTable
        Dim dtable As DataTable = UDB.SelectTable(strSQL)
        Return dtable
    End Function
    ''' <summary>
    ''' Filters on one column equal to a Unicode literal. Only DieuKien_Input passes through
    ''' SqlText; the table and column names are used as written.
    ''' </summary>
    Public Function DanhMuc_Load(ByVal TableName As String, ByVal ValueMember As String, ByVal DisplayMember As String, ByVal Bien_DieuKien As String, ByVal DieuKien_Input As String) As DataTable
        Dim sSQL As String = "SELECT DISTINCT " & ValueMember & "," & DisplayMember & " FROM " & TableName + " WHERE " & Bien_DieuKien & "=N'" & SqlText(DieuKien_Input) & "'"
        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        Return dtable
    End Function
    ''' <summary>
    ''' DieuKien_Input sits inside NOT IN ( ) exactly as given. It must therefore be a non-empty,
    ''' ready-made SQL list such as 1,2,3, or such as N'a',N'b' for text columns.
    ''' </summary>
    Public Function DanhMuc_DKKhac_Load(ByVal TableName As String, ByVal ValueMember As String, ByVal DisplayMember As String, ByVal Bien_DieuKien As String, ByVal DieuKien_Input As String) As DataTable
        Dim sSQL As String = "SELECT DISTINCT " & ValueMember & "," & DisplayMember & " FROM " & TableName + " WHERE " & Bien_DieuKien & " not in (" & DieuKien_Input & ")"
        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        Return dtable
    End Function
    Public Function DanhMuc_Khoa_Load(ByVal ID_he As Integer, ByVal Khoa_hoc As Integer) As DataTable
        ' "WHERE 1=1" lets each optional filter below start with AND. The inner join to svLop
        ' keeps only faculties that have at least one class, and DISTINCT collapses the many
        ' classes per faculty into one row.
        Dim sSQL As String = "SELECT DISTINCT a.ID_khoa,Ten_khoa FROM svKhoa a INNER JOIN svLop b ON a.ID_khoa=b.ID_khoa WHERE 1=1 "
        ' A value of 0 or below means "no filter". For example, ID_he=2 with Khoa_hoc=0 adds only
        ' " AND ID_he=2".
        If ID_he > 0 Then
            sSQL += " AND ID_he=" & ID_he
        End If

        If Khoa_hoc > 0 Then
            sSQL += " AND Khoa_hoc=" & Khoa_hoc
        End If

        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        Return dtable
    End Function
    ''' <summary>
    ''' Looks up the major that a specialization belongs to. It returns 0 when the specialization
    ''' has no row, and CInt throws if the stored ID_nganh is DBNull.
    ''' </summary>
    Public Function getID_Nganh_Load(ByVal ID_chuyen_nganh As Integer) As Integer
        Dim sSQL As String = "SELECT DISTINCT ID_nganh FROM svChuyenNganh WHERE ID_chuyen_nganh=" & ID_chuyen_nganh & ""

        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        If dtable.Rows.Count > 0 Then
            Return CInt(dtable.Rows(0)("ID_nganh"))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the major's code, or the literal "000" when no row matches. Callers cannot tell that
    ''' fallback apart from a stored code of "000".
    ''' </summary>
    Public Function getMaNganh(ByVal ID_nganh As Integer) As String
        Dim sSQL As String = "SELECT DISTINCT Ma_nganh FROM svNganh WHERE ID_nganh=" & ID_nganh & ""

        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        If dtable.Rows.Count > 0 Then
            Return CStr(dtable.Rows(0)("Ma_nganh"))
        Else
            Return "000"
        End If
    End Function

    ''' <summary>
    ''' Returns the code of the given ID_he, or "0" when no row exists.
    ''' </summary>
    Public Function getMaHe(ByVal ID_he As Integer) As String
        Dim sSQL As String = "SELECT DISTINCT Ma_he FROM svHe WHERE ID_he=" & ID_he & ""

        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        If dtable.Rows.Count > 0 Then
            Return CStr(dtable.Rows(0)("Ma_he"))
        Else
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' Does the same as DanhMuc_Load(strSQL): the caller's SELECT runs unchanged.
    ''' </summary>
    Public Function LoadDanhMuc(ByVal SQL As String) As DataTable
        Return UDB.SelectTable(SQL)
    End Function
#End Region

    ''' <summary>
    ''' Finds the Nien_khoa value of the class a student is listed in. There is no ORDER BY, so if
    ''' the student is in several classes, the value is from whichever row the server returns first.
    ''' It returns "" when there is none, and a DBNull value also prints as "".
    ''' </summary>
    Public Function LoadNienKhoa(ByVal ID_sv As Integer) As String
        Dim sSQL As String = " select Nien_khoa from svLop l " & _
                " inner join svDanhSach ds On l.ID_lop = ds.ID_lop " & _
                        " where ds.ID_sv=" & ID_sv
        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        If dtable.Rows.Count > 0 Then
            Return dtable.Rows(0)(0).ToString
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Returns the Ten_xep_loai name for a scholarship grading ID, or "" when the ID has no row.
    ''' </summary>
    Public Function Xep_loai_HB(ByVal ID_xep_loai_hb As Integer) As String
        Dim sSQL As String = " select * from svXepLoaiHocBong " & _
                        " where ID_xep_loai_hb=" & ID_xep_loai_hb
        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        If dtable.Rows.Count > 0 Then
            Return dtable.Rows(0)("Ten_xep_loai").ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Picks the code source by the specialization. With (4,0) it reads Ma_nganh from svNganh for
    ''' ID 4. With (4,7) it reads Ma_chuyen_nganh from svChuyenNganh for ID 7 and ignores ID_nganh.
    ''' </summary>
    Public Function getMaNganh(ByVal ID_nganh As Integer, ByVal ID_chuyen_nganh As Integer) As String

        Dim sSQL As String = " select Ma_nganh from svNganh where ID_nganh=" & ID_nganh

        If ID_chuyen_nganh > 0 Then
            sSQL = " select Ma_chuyen_nganh from svChuyenNganh where ID_chuyen_nganh=" & ID_chuyen_nganh
        End If

        Dim dtable As DataTable = UDB.SelectTable(sSQL)
        If dtable.Rows.Count > 0 Then
            ' Column 0 is read by position because the two queries name their single column
            ' differently.
            Return dtable.Rows(0)(0).ToString
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Treats the ID_sv in the first row of svDanhsachsv as a marker value, and returns True only
    ''' when it equals 3.
    ''' </summary>
    Public Function CheckVerSion() As Boolean
        Dim sSQL As String = "SELECT ID_sv FROM svDanhsachsv"
        Dim Dtable As DataTable = UDB.SelectTable(sSQL)
        ' Rows(0) needs at least one row in svDanhsachsv; on an empty table this line throws
        ' instead of returning False.
        Dim vVer As Integer = CInt(Dtable.Rows(0)(0))
        If vVer = 3 Then
            Return True
        Else
            ' Otherwise it reads the server clock. When the formatted server date equals one fixed
            ' day, it sets ID_sv to 3 in every row. This call still returns False, so only a later
            ' call sees True.
            sSQL = "SELECT getdate()"
            Dtable = UDB.SelectTable(sSQL)
            If Format(Dtable.Rows(0)(0), "dd/MM/yyyy") = "18/08/2008" Then
                sSQL = "UPDATE svDanhsachsv set ID_sv=3"
                UDB.Execute(sSQL)
            End If
            Return False
        End If
    End Function
    ''' <summary>
    ''' Lists distinct student codes, optionally narrowed by unit type, intake, faculty, major,
    ''' specialization and classes. The inner joins drop any student whose class lacks a
    ''' specialization or major row.
    ''' </summary>
    Public Function DanhSachSinhVien_Load(Optional ByVal ID_he As String = "", Optional ByVal Khoa_hoc As String = "", Optional ByVal ID_khoa As String = "", Optional ByVal ID_nganh As String = "", Optional ByVal ID_chuyen_nganh As String = "", Optional ByVal sID_lop As String = "") As DataTable
        Dim strSQL As String = ""
        strSQL = "SELECT DISTINCT Ma_sv FROM svHoSoSinhVien hs INNER JOIN svDanhSach ds ON ds.id_sv=hs.id_sv INNER JOIN svLop l ON l.id_lop=ds.ID_lop INNER JOIN svChuyenNganh cn ON cn.id_chuyen_nganh=l.ID_chuyen_nganh INNER JOIN svNganh n ON n.id_nganh=cn.id_nganh WHERE 1=1"
        ' Each filter is applied only when its string is non-empty, and each passes through
        ' SqlIntList first, so text that is not numeric throws before the query runs. The equality
        ' filters take a single number.
        If ID_he <> "" Then strSQL += " AND l.ID_he=" & SqlIntList(ID_he)
        If Khoa_hoc <> "" Then strSQL += " AND l.khoa_hoc=" & SqlIntList(Khoa_hoc)
        If ID_khoa <> "" Then strSQL += " AND l.ID_khoa=" & SqlIntList(ID_khoa)
        If ID_nganh <> "" Then strSQL += " AND n.ID_nganh=" & SqlIntList(ID_nganh)
        If ID_chuyen_nganh <> "" Then strSQL += " AND l.ID_chuyen_nganh=" & SqlIntList(ID_chuyen_nganh)
        ' Only the class filter accepts several IDs. For example, "12, 15" becomes " AND l.ID_lop
        ' in(12,15)". DISTINCT makes a student in two matching classes appear once.
        If sID_lop <> "" Then strSQL += " AND l.ID_lop in(" & SqlIntList(sID_lop) & ")"

        Dim dtb As DataTable = UDB.SelectTable(strSQL)
        Return dtb
    End Function
    ''' <summary>
    ''' Title and Content are stored as Unicode literals, while FromUser and ToUser are plain '...'
    ''' literals. SendDate comes from the server clock, and Viewed starts at 0.
    ''' </summary>
    Public Sub Insert_Msg(ByVal Title As String, ByVal Content As String, ByVal FromUser As String, ByVal ToUser As String)
        Try
            Dim sSQL As String = "INSERT INTO FORUM_Message (Title, Content, FromUser, ToUser, SendDate, Viewed)  VALUES (N'" & SqlText(Title) & "',N'" & SqlText(Content) & "','" & SqlText(FromUser) & "','" & SqlText(ToUser) & "',getdate(),0)"
            UDB.Execute(sSQL)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Passes any SQL text straight to UDB.Execute. The bare Throw re-raises the original exception
    ''' unchanged.
    ''' </summary>
    Public Sub Execute(ByVal SQL As String)
        Try
            UDB.Execute(SQL)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Calls the stored procedure sp_svtochucthiquydinhdangky_Insert with four parameters and
    ''' returns its result. When gDBType is not DBType.SQL, nothing runs and the function ends
    ''' returning 0, the Integer default.
    ''' </summary>
    Public Function Insert_tochucthiquydinhdangky(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Tu_ngay As Date, ByVal Den_ngay As Date) As Integer
        Try
            If mdlCommon.gDBType = DBType.SQL Then
                ' arrParam(3) declares indices 0 to 3, which is exactly the four parameters filled
                ' below.
                Dim arrParam(3) As SqlParameter
                arrParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                arrParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                ' The date parameters are created with an explicit DateTime type, so the value is
                ' not left for the provider to infer from the object.
                arrParam(2) = New SqlParameter("@Tu_ngay", SqlDbType.DateTime)
                If IsNothing(Tu_ngay) = True Then
                    arrParam(2).Value = System.DBNull.Value
                Else
                    arrParam(2).Value = Tu_ngay
                End If
                arrParam(3) = New SqlParameter("@Den_ngay", SqlDbType.DateTime)
                If IsNothing(Den_ngay) = True Then
                    arrParam(3).Value = System.DBNull.Value
                Else
                    arrParam(3).Value = Den_ngay
                End If
                Return UDB.ExecuteSP("sp_svtochucthiquydinhdangky_Insert", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads search-field definitions from htTimKiemTruong, ordered by group and then STT. The
    ''' group filter and the FieldSelect filter each add to the WHERE clause only when they apply.
    ''' </summary>
    Public Function LoadFields(ByVal gID_phan_he As Integer, ByVal gObjectID As Integer, ByVal FieldGroup As Integer, Optional ByVal Lua_chon As Boolean = False, Optional ByVal FieldSelect As Boolean = False) As DataTable
        Try
            Dim strWhere As String = ""
            ' The group filter is skipped when the decimal text of FieldGroup contains "00". For
            ' example, 5 gives WHERE FieldGroup=5, while 100 or 1001 return every group.
            If InStr(FieldGroup.ToString, "00") = 0 Then
                strWhere = " WHERE FieldGroup=" & FieldGroup
            End If
            Dim sSQL As String = "SELECT ID, FieldName, FieldID, FieldGroup, FieldType, DTable, DFieldID, DFieldName, WTable, LTable, MTable, RTable, LField, MField, M1Field, RField FROM htTimKiemTruong" & strWhere
            ' Appends with WHERE or AND depending on whether the group filter already opened a
            ' WHERE clause. With FieldGroup 100 and FieldSelect True, the result is " WHERE
            ' FieldSelect=1".
            If FieldSelect = True Then
                If strWhere = "" Then
                    sSQL = sSQL + " WHERE FieldSelect=1"
                Else
                    sSQL = sSQL + " AND FieldSelect=1"
                End If
            End If
            sSQL = sSQL + " ORDER BY FieldGroup, STT"
            Return UDB.SelectTable(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads display-field names and IDs from htHienThiTruong. It uses the same "00" rule as
    ''' LoadFields: any FieldGroup whose digits contain "00" returns all groups, ordered by group
    ''' and then STT.
    ''' </summary>
    Public Function LoadFieldsShow(ByVal gID_phan_he As Integer, ByVal gObjectID As Integer, ByVal FieldGroup As Integer) As DataTable
        Try
            Dim strWhere As String = ""
            If InStr(FieldGroup.ToString, "00") = 0 Then
                strWhere = " WHERE FieldGroup=" & FieldGroup
            End If
            Dim sSQL As String = "SELECT FieldName, FieldID FROM htHienThiTruong" & strWhere
            sSQL = sSQL + " ORDER BY FieldGroup, STT"
            Return UDB.SelectTable(sSQL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
