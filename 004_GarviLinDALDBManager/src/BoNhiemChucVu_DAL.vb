' Wraps each sp_hrBoNhiemChucVu_* stored procedure in one method. Load methods return the
' procedure's DataTable, write methods return the Integer from UDB.ExecuteSP, and CheckExist
' methods turn a DataTable into a Boolean. Every method except Load_BoNhiemChucVu_List_All reads
' gDBType on each call. A nonzero value builds OracleParameter objects with ':'-prefixed names,
' and 0 builds SqlParameter objects with '@'-prefixed names. Both branches call the same procedure
' through UDB. The class has no fields, so the methods share only gDBType and UDB and can be
' called in any order.
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine

''' <summary>
''' One instance can be reused for any number of calls, because every method builds a fresh
''' parameter array each time and keeps nothing between calls.
''' </summary>
Public Class BoNhiemChucVu_DAL

#Region " Constructors "

    ''' <summary>
    ''' There is nothing to set up: the class has no fields, and the choice between Oracle and SQL
    ''' Server is made from gDBType when each method runs, not at construction.
    ''' </summary>
    Public Sub New()

    End Sub


#End Region

#Region " Methods "

    '-----------------------------------------------------------------------------
    ' Method		:	Load_BoNhiemChucVu
    ' Purpose		:	Load all BoNhiemChucVu information from DB by ID_bo_nhiem_chuc_vu
    '-----------------------------------------------------------------------------
    Public Function Load_BoNhiemChucVu(ByVal ID_bo_nhiem_chuc_vu As Integer) As System.Data.DataTable

        ' Returns whatever table sp_hrBoNhiemChucVu_Load yields for the single key
        ' ID_bo_nhiem_chuc_vu. The method adds no filtering or checks, so a key with no match
        ' gives whatever the procedure returns for it.
        Try
            ' Any nonzero gDBType takes the Oracle path, not just 1. Only 0 takes the SQL Server
            ' path, and every branching method in the class uses this same test.
            If gDBType <> 0 Then

                ' In Visual Basic, parameters(0) declares an upper bound of 0, so this array holds
                ' exactly one element.
                Dim parameters(0) As OracleParameter
                parameters(0) = New OracleParameter(":ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)

                ' Both branches name the same procedure; only the parameter class and the name
                ' prefix differ. A renamed procedure must therefore be changed in both Return
                ' lines.
                Return UDB.SelectTableSP("sp_hrBoNhiemChucVu_Load", parameters)

            Else
                Dim parameters(0) As SqlParameter
                parameters(0) = New SqlParameter("@ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)

                Return UDB.SelectTableSP("sp_hrBoNhiemChucVu_Load", parameters)

            End If


        Catch ex As Exception
            ' The same exception object is thrown again to the caller. Nothing is logged, wrapped
            ' or swallowed here, and every other method in the class ends the same way.
            Throw ex
        End Try

    End Function

    Public Function Load_BoNhiemChucVu_List(ByVal ID_can_bo As Integer) As System.Data.DataTable

        ' Same shape as Load_BoNhiemChucVu, but the single input is ID_can_bo rather than the
        ' record key, and the procedure called is sp_hrBoNhiemChucVu_Load_List.
        Try
            If gDBType <> 0 Then

                Dim parameters(0) As OracleParameter
                parameters(0) = New OracleParameter(":ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrBoNhiemChucVu_Load_List", parameters)

            Else
                Dim parameters(0) As SqlParameter
                parameters(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrBoNhiemChucVu_Load_List", parameters)

            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Load_BoNhiemChucVu_HienTai_List(ByVal ID_can_bo As Integer) As System.Data.DataTable

        ' Takes the same ID_can_bo input as Load_BoNhiemChucVu_List, and only the procedure name
        ' differs. Any narrowing of the rows happens inside sp_hrBoNhiemChucVu_HienTai_Load_List,
        ' not in this method.
        Try
            If gDBType <> 0 Then

                Dim parameters(0) As OracleParameter
                parameters(0) = New OracleParameter(":ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrBoNhiemChucVu_HienTai_Load_List", parameters)

            Else
                Dim parameters(0) As SqlParameter
                parameters(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrBoNhiemChucVu_HienTai_Load_List", parameters)

            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Function
	
	
    Public Function Load_BoNhiemChucVu_Chinh_NotIn_MienNhiem_List(ByVal ID_can_bo As Integer) As System.Data.DataTable

        ' The procedure called here is sp_hrBoNhiemChucVu_NotIn_MienNhiem_Load_List, whose name
        ' differs from this method's name. Look up that procedure name when tracing which rows
        ' come back.
        Try
            If gDBType <> 0 Then

                Dim parameters(0) As OracleParameter
                parameters(0) = New OracleParameter(":ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrBoNhiemChucVu_NotIn_MienNhiem_Load_List", parameters)

            Else
                Dim parameters(0) As SqlParameter
                parameters(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("sp_hrBoNhiemChucVu_NotIn_MienNhiem_Load_List", parameters)

            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Load_BoNhiemChucVu_Chinh_List(ByVal ID_can_bo As Integer) As System.Data.DataTable

        ' Takes one ID_can_bo value, like the other list loads. The procedure name passed in both
        ' branches is written inside square brackets.
        Try
            If gDBType <> 0 Then

                Dim parameters(0) As OracleParameter
                parameters(0) = New OracleParameter(":ID_can_bo", ID_can_bo)

                Return UDB.SelectTableSP("[sp_hrBoNhiemChucVu_Chinh_Load_List]", parameters)

            Else
                Dim parameters(0) As SqlParameter
                parameters(0) = New SqlParameter("@ID_can_bo", ID_can_bo)

                ' In T-SQL, square brackets quote an identifier, so on the SQL Server path this
                ' string names sp_hrBoNhiemChucVu_Chinh_Load_List.
                Return UDB.SelectTableSP("[sp_hrBoNhiemChucVu_Chinh_Load_List]", parameters)

            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Load_BoNhiemChucVu_List_All() As System.Data.DataTable

        Try
            ' Takes no argument and skips the gDBType test. SelectTableSP gets the procedure name
            ' alone, so the same call runs on both platforms.
            Return UDB.SelectTableSP("sp_hrBoNhiemChucVu_Load_List_All")

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '-----------------------------------------------------------------------------
    ' Method		:	Insert_BoNhiemChucVu
    ' Purpose		:	Insert BoNhiemChucVu to database
    ' Input			:	Obj of BoNhiemChucVu
    '-----------------------------------------------------------------------------
    Public Function Insert_BoNhiemChucVu(ByVal obj As Entity.Entity.BoNhiemChucVu) As Integer


        ' Returns the Integer from UDB.ExecuteSP unchanged. What that number means is set by
        ' ExecuteSP and sp_hrBoNhiemChucVu_Insert, not by this method.
        Try

            ' The Oracle branch sends 15 values; as in the SQL Server branch, unset dates go as
            ' DBNull.Value. The SQL Server branch sends 16, adding @ID_phong_ban_chuc_vu, so that
            ' field is sent only when gDBType is 0.
            If gDBType <> 0 Then
                ' An upper bound of 14 gives 15 slots, indexes 0 to 14, and each line below fills
                ' one slot.
                Dim parameters(14) As OracleParameter
                parameters(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                ' A date equal to Nothing, the default value of its type, is sent as DBNull.Value
                ' so the column receives NULL. CObj on both arms makes each an Object, giving the
                ' If operator a single result type for a DBNull or a date.
                parameters(1) = New OracleParameter(":Tu_ngay_bo_nhiem", If(obj.Tu_ngay_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(obj.Tu_ngay_bo_nhiem)))
                parameters(2) = New OracleParameter(":Den_ngay_bo_nhiem", If(obj.Den_ngay_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(obj.Den_ngay_bo_nhiem)))
                parameters(3) = New OracleParameter(":ID_chuc_vu", obj.ID_chuc_vu)
                parameters(4) = New OracleParameter(":He_so_phu_cap_chuc_vu", obj.He_so_phu_cap_chuc_vu)
                parameters(5) = New OracleParameter(":ID_hinh_thuc_bo_nhiem", obj.ID_hinh_thuc_bo_nhiem)
                parameters(6) = New OracleParameter(":Kiem_nhiem", obj.Kiem_nhiem)
                parameters(7) = New OracleParameter(":So_quyet_dinh_bo_nhiem", obj.So_quyet_dinh_bo_nhiem)
                ' Ngay_quyet_dinh_bo_nhiem uses the same Nothing-to-DBNull.Value mapping as the
                ' two dates above. It is the third and last date the insert sends.
                parameters(8) = New OracleParameter(":Ngay_quyet_dinh_bo_nhiem", If(obj.Ngay_quyet_dinh_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(obj.Ngay_quyet_dinh_bo_nhiem)))
                parameters(9) = New OracleParameter(":Nguoi_quyet_dinh_bo_nhiem", obj.Nguoi_quyet_dinh_bo_nhiem)
                parameters(10) = New OracleParameter(":Co_quan_quyet_dinh_bo_nhiem", obj.Co_quan_quyet_dinh_bo_nhiem)
                parameters(11) = New OracleParameter(":Ghi_chu_chuc_vu", obj.Ghi_chu_chuc_vu)
                parameters(12) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                parameters(13) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                parameters(14) = New OracleParameter(":Trang_thai_hieu_luc", obj.Trang_thai_hieu_luc)

                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_Insert", parameters)

            Else
                Dim parameters(15) As SqlParameter
                parameters(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)

                ' These If/Else blocks do the same Nothing-to-DBNull.Value mapping as the inline
                ' If in the Oracle branch, written out in full.
                If obj.Tu_ngay_bo_nhiem <> Nothing Then
                    parameters(1) = New SqlParameter("@Tu_ngay_bo_nhiem", obj.Tu_ngay_bo_nhiem)
                Else
                    parameters(1) = New SqlParameter("@Tu_ngay_bo_nhiem", DBNull.Value)
                End If

                If obj.Den_ngay_bo_nhiem <> Nothing Then
                    parameters(2) = New SqlParameter("@Den_ngay_bo_nhiem", obj.Den_ngay_bo_nhiem)
                Else
                    parameters(2) = New SqlParameter("@Den_ngay_bo_nhiem", DBNull.Value)
                End If

                ' The values from @ID_chuc_vu to @Trang_thai_hieu_luc go in the same slot order as
                ' the Oracle branch, indexes 3 to 14.
                parameters(3) = New SqlParameter("@ID_chuc_vu", obj.ID_chuc_vu)
                parameters(4) = New SqlParameter("@He_so_phu_cap_chuc_vu", obj.He_so_phu_cap_chuc_vu)
                parameters(5) = New SqlParameter("@ID_hinh_thuc_bo_nhiem", obj.ID_hinh_thuc_bo_nhiem)
                parameters(6) = New SqlParameter("@Kiem_nhiem", obj.Kiem_nhiem)
                parameters(7) = New SqlParameter("@So_quyet_dinh_bo_nhiem", obj.So_quyet_dinh_bo_nhiem)

                If obj.Ngay_quyet_dinh_bo_nhiem <> Nothing Then
                    parameters(8) = New SqlParameter("@Ngay_quyet_dinh_bo_nhiem", obj.Ngay_quyet_dinh_bo_nhiem)
                Else
                    parameters(8) = New SqlParameter("@Ngay_quyet_dinh_bo_nhiem", DBNull.Value)
                End If

                parameters(9) = New SqlParameter("@Nguoi_quyet_dinh_bo_nhiem", obj.Nguoi_quyet_dinh_bo_nhiem)
                parameters(10) = New SqlParameter("@Co_quan_quyet_dinh_bo_nhiem", obj.Co_quan_quyet_dinh_bo_nhiem)
                parameters(11) = New SqlParameter("@Ghi_chu_chuc_vu", obj.Ghi_chu_chuc_vu)
                parameters(12) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                parameters(13) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                parameters(14) = New SqlParameter("@Trang_thai_hieu_luc", obj.Trang_thai_hieu_luc)
                parameters(15) = New SqlParameter("@ID_phong_ban_chuc_vu", obj.ID_phong_ban_chuc_vu)

                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_Insert", parameters)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '-----------------------------------------------------------------------------
    ' Method		:	Update_BoNhiemChucVu
    ' Purpose		:	Update BoNhiemChucVu to database
    ' Input			:	Obj of BoNhiemChucVu
    '-----------------------------------------------------------------------------
    Public Function Update_BoNhiemChucVu(ByVal obj As Entity.Entity.BoNhiemChucVu, ByVal ID_bo_nhiem_chuc_vu As Integer) As Integer

        ' The record key arrives as a separate argument, not from obj, and both branches put it
        ' first, at index 0. The rest of the values come from obj.
        Try

            If gDBType <> 0 Then
                ' The Oracle branch sends 16 values: the record key, then the same 15 fields in
                ' the same order as the Oracle insert.
                Dim parameters(15) As OracleParameter
                parameters(0) = New OracleParameter(":ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)
                parameters(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                ' As in the insert, a date equal to Nothing is sent as DBNull.Value so the column
                ' becomes NULL.
                parameters(2) = New OracleParameter(":Tu_ngay_bo_nhiem", If(obj.Tu_ngay_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(obj.Tu_ngay_bo_nhiem)))
                parameters(3) = New OracleParameter(":Den_ngay_bo_nhiem", If(obj.Den_ngay_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(obj.Den_ngay_bo_nhiem)))
                parameters(4) = New OracleParameter(":ID_chuc_vu", obj.ID_chuc_vu)
                parameters(5) = New OracleParameter(":He_so_phu_cap_chuc_vu", obj.He_so_phu_cap_chuc_vu)
                parameters(6) = New OracleParameter(":ID_hinh_thuc_bo_nhiem", obj.ID_hinh_thuc_bo_nhiem)
                parameters(7) = New OracleParameter(":Kiem_nhiem", obj.Kiem_nhiem)
                parameters(8) = New OracleParameter(":So_quyet_dinh_bo_nhiem", obj.So_quyet_dinh_bo_nhiem)
                parameters(9) = New OracleParameter(":Ngay_quyet_dinh_bo_nhiem", If(obj.Ngay_quyet_dinh_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(obj.Ngay_quyet_dinh_bo_nhiem)))
                parameters(10) = New OracleParameter(":Nguoi_quyet_dinh_bo_nhiem", obj.Nguoi_quyet_dinh_bo_nhiem)
                parameters(11) = New OracleParameter(":Co_quan_quyet_dinh_bo_nhiem", obj.Co_quan_quyet_dinh_bo_nhiem)
                parameters(12) = New OracleParameter(":Ghi_chu_chuc_vu", obj.Ghi_chu_chuc_vu)
                parameters(13) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                parameters(14) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                parameters(15) = New OracleParameter(":Trang_thai_hieu_luc", obj.Trang_thai_hieu_luc)

                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_Update", parameters)

            Else
                ' The SQL Server branch sends 17 values. Here @ID_can_bo sits at index 14, after
                ' @ModifyUserName, while the Oracle branch has it at index 1, and
                ' @ID_phong_ban_chuc_vu is added at index 16.
                Dim parameters(16) As SqlParameter
                parameters(0) = New SqlParameter("@ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)

                ' Because @ID_can_bo comes later in this branch, the dates start at index 1 right
                ' after the key, one place earlier than in the Oracle array.
                If obj.Tu_ngay_bo_nhiem <> Nothing Then
                    parameters(1) = New SqlParameter("@Tu_ngay_bo_nhiem", obj.Tu_ngay_bo_nhiem)
                Else
                    parameters(1) = New SqlParameter("@Tu_ngay_bo_nhiem", DBNull.Value)
                End If

                If obj.Den_ngay_bo_nhiem <> Nothing Then
                    parameters(2) = New SqlParameter("@Den_ngay_bo_nhiem", obj.Den_ngay_bo_nhiem)
                Else
                    parameters(2) = New SqlParameter("@Den_ngay_bo_nhiem", DBNull.Value)
                End If

                parameters(3) = New SqlParameter("@ID_chuc_vu", obj.ID_chuc_vu)
                parameters(4) = New SqlParameter("@He_so_phu_cap_chuc_vu", obj.He_so_phu_cap_chuc_vu)
                parameters(5) = New SqlParameter("@ID_hinh_thuc_bo_nhiem", obj.ID_hinh_thuc_bo_nhiem)
                parameters(6) = New SqlParameter("@Kiem_nhiem", obj.Kiem_nhiem)
                parameters(7) = New SqlParameter("@So_quyet_dinh_bo_nhiem", obj.So_quyet_dinh_bo_nhiem)

                If obj.Ngay_quyet_dinh_bo_nhiem <> Nothing Then
                    parameters(8) = New SqlParameter("@Ngay_quyet_dinh_bo_nhiem", obj.Ngay_quyet_dinh_bo_nhiem)
                Else
                    parameters(8) = New SqlParameter("@Ngay_quyet_dinh_bo_nhiem", DBNull.Value)
                End If

                parameters(9) = New SqlParameter("@Nguoi_quyet_dinh_bo_nhiem", obj.Nguoi_quyet_dinh_bo_nhiem)
                parameters(10) = New SqlParameter("@Co_quan_quyet_dinh_bo_nhiem", obj.Co_quan_quyet_dinh_bo_nhiem)
                parameters(11) = New SqlParameter("@Ghi_chu_chuc_vu", obj.Ghi_chu_chuc_vu)
                parameters(12) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                parameters(13) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                ' @ID_can_bo is placed between @ModifyUserName and @Trang_thai_hieu_luc in this
                ' branch. Each parameter carries its own name, so when reordering keep each name
                ' paired with its value.
                parameters(14) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                parameters(15) = New SqlParameter("@Trang_thai_hieu_luc", obj.Trang_thai_hieu_luc)
                ' @ID_phong_ban_chuc_vu is sent only when gDBType is 0, just as in
                ' Insert_BoNhiemChucVu.
                parameters(16) = New SqlParameter("@ID_phong_ban_chuc_vu", obj.ID_phong_ban_chuc_vu)

                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_Update", parameters)
            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Update_BoNhiemChucVu_Theo_SoQuyetDinh(ByVal obj As Entity.Entity.BoNhiemChucVu) As Integer

        ' Neither branch sends ID_bo_nhiem_chuc_vu or ID_phong_ban_chuc_vu. Which rows
        ' sp_hrBoNhiemChucVu_Theo_SoQuyetDinh_Update changes is decided inside that procedure from
        ' the values sent.
        Try

            If gDBType <> 0 Then
                ' The Oracle branch sends 15 values, with the same names and order as the Oracle
                ' branch of Insert_BoNhiemChucVu.
                Dim parameters(14) As OracleParameter
                parameters(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                parameters(1) = New OracleParameter(":Tu_ngay_bo_nhiem", If(obj.Tu_ngay_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(obj.Tu_ngay_bo_nhiem)))
                parameters(2) = New OracleParameter(":Den_ngay_bo_nhiem", If(obj.Den_ngay_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(obj.Den_ngay_bo_nhiem)))
                parameters(3) = New OracleParameter(":ID_chuc_vu", obj.ID_chuc_vu)
                parameters(4) = New OracleParameter(":He_so_phu_cap_chuc_vu", obj.He_so_phu_cap_chuc_vu)
                parameters(5) = New OracleParameter(":ID_hinh_thuc_bo_nhiem", obj.ID_hinh_thuc_bo_nhiem)
                parameters(6) = New OracleParameter(":Kiem_nhiem", obj.Kiem_nhiem)
                parameters(7) = New OracleParameter(":So_quyet_dinh_bo_nhiem", obj.So_quyet_dinh_bo_nhiem)
                parameters(8) = New OracleParameter(":Ngay_quyet_dinh_bo_nhiem", If(obj.Ngay_quyet_dinh_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(obj.Ngay_quyet_dinh_bo_nhiem)))
                parameters(9) = New OracleParameter(":Nguoi_quyet_dinh_bo_nhiem", obj.Nguoi_quyet_dinh_bo_nhiem)
                parameters(10) = New OracleParameter(":Co_quan_quyet_dinh_bo_nhiem", obj.Co_quan_quyet_dinh_bo_nhiem)
                parameters(11) = New OracleParameter(":Ghi_chu_chuc_vu", obj.Ghi_chu_chuc_vu)
                parameters(12) = New OracleParameter(":CreateUserName", obj.CreateUserName)
                parameters(13) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)
                parameters(14) = New OracleParameter(":Trang_thai_hieu_luc", obj.Trang_thai_hieu_luc)

                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_Theo_SoQuyetDinh_Update", parameters)

            Else
                ' The SQL Server branch sends 15 values with no key at index 0. Each index is one
                ' lower than in Update_BoNhiemChucVu's SQL Server branch, for example @ID_can_bo
                ' moves from 14 to 13, and the @ID_phong_ban_chuc_vu slot is left out.
                Dim parameters(14) As SqlParameter

                If obj.Tu_ngay_bo_nhiem <> Nothing Then
                    parameters(0) = New SqlParameter("@Tu_ngay_bo_nhiem", obj.Tu_ngay_bo_nhiem)
                Else
                    parameters(0) = New SqlParameter("@Tu_ngay_bo_nhiem", DBNull.Value)
                End If

                If obj.Den_ngay_bo_nhiem <> Nothing Then
                    parameters(1) = New SqlParameter("@Den_ngay_bo_nhiem", obj.Den_ngay_bo_nhiem)
                Else
                    parameters(1) = New SqlParameter("@Den_ngay_bo_nhiem", DBNull.Value)
                End If

                parameters(2) = New SqlParameter("@ID_chuc_vu", obj.ID_chuc_vu)
                parameters(3) = New SqlParameter("@He_so_phu_cap_chuc_vu", obj.He_so_phu_cap_chuc_vu)
                parameters(4) = New SqlParameter("@ID_hinh_thuc_bo_nhiem", obj.ID_hinh_thuc_bo_nhiem)
                parameters(5) = New SqlParameter("@Kiem_nhiem", obj.Kiem_nhiem)
                parameters(6) = New SqlParameter("@So_quyet_dinh_bo_nhiem", obj.So_quyet_dinh_bo_nhiem)

                If obj.Ngay_quyet_dinh_bo_nhiem <> Nothing Then
                    parameters(7) = New SqlParameter("@Ngay_quyet_dinh_bo_nhiem", obj.Ngay_quyet_dinh_bo_nhiem)
                Else
                    parameters(7) = New SqlParameter("@Ngay_quyet_dinh_bo_nhiem", DBNull.Value)
                End If

                parameters(8) = New SqlParameter("@Nguoi_quyet_dinh_bo_nhiem", obj.Nguoi_quyet_dinh_bo_nhiem)
                parameters(9) = New SqlParameter("@Co_quan_quyet_dinh_bo_nhiem", obj.Co_quan_quyet_dinh_bo_nhiem)
                parameters(10) = New SqlParameter("@Ghi_chu_chuc_vu", obj.Ghi_chu_chuc_vu)
                parameters(11) = New SqlParameter("@CreateUserName", obj.CreateUserName)
                parameters(12) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
                parameters(13) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                parameters(14) = New SqlParameter("@Trang_thai_hieu_luc", obj.Trang_thai_hieu_luc)

                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_Theo_SoQuyetDinh_Update", parameters)

            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '-----------------------------------------------------------------------------
    ' Method		:	Delete_BoNhiemChucVu
    ' Purpose		:	Delete BoNhiemChucVu
    ' Input			:	ID_bo_nhiem_chuc_vu of BoNhiemChucVu
    '-----------------------------------------------------------------------------
    Public Function Delete_BoNhiemChucVu(ByVal ID_bo_nhiem_chuc_vu As Integer) As Integer

        ' Sends only the record key to sp_hrBoNhiemChucVu_Delete and returns ExecuteSP's Integer.
        ' No existence check runs first, so a key with no row is handled however the procedure
        ' handles it.
        Try

            If gDBType <> 0 Then

                Dim parameters(0) As OracleParameter
                parameters(0) = New OracleParameter(":ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)

                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_Delete", parameters)

            Else
                Dim parameters(0) As SqlParameter
                parameters(0) = New SqlParameter("@ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)

                Return UDB.ExecuteSP("sp_hrBoNhiemChucVu_Delete", parameters)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function CheckExist_BoNhiemChucVu(ByVal So_quyet_dinh_bo_nhiem As String, ByVal ID_can_bo As Integer) As Boolean

        ' Existence is judged only by row count. A result of 1 or 2 rows gives True, 0 rows gives
        ' False, and no column value is ever read.
        Try
            If gDBType <> 0 Then

                ' Two slots: So_quyet_dinh_bo_nhiem as a String at index 0 and ID_can_bo at index
                ' 1, in the same order in both branches.
                Dim parameters(1) As OracleParameter
                parameters(0) = New OracleParameter(":So_quyet_dinh_bo_nhiem", So_quyet_dinh_bo_nhiem)
                parameters(1) = New OracleParameter(":ID_can_bo", ID_can_bo)

                Dim table As DataTable = UDB.SelectTableSP("sp_hrBoNhiemChucVu_CheckExist", parameters)
                If table.Rows.Count > 0 Then
                    Return True

                Else
                    Return False
                End If
            Else
                Dim parameters(1) As SqlParameter
                parameters(0) = New SqlParameter("@So_quyet_dinh_bo_nhiem", So_quyet_dinh_bo_nhiem)
                parameters(1) = New SqlParameter("@ID_can_bo", ID_can_bo)

                Dim table As DataTable = UDB.SelectTableSP("sp_hrBoNhiemChucVu_CheckExist", parameters)
                If table.Rows.Count > 0 Then
                    Return True

                Else
                    Return False
                End If
            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function CheckExist_BoNhiemChucVu_HieuLuc(ByVal ID_can_bo As Integer, ByVal ID_bo_nhiem_chuc_vu As Integer) As Boolean

        ' Uses the same row-count rule as CheckExist_BoNhiemChucVu. The two inputs are ID_can_bo
        ' and ID_bo_nhiem_chuc_vu, in that order in both branches.
        Try
            If gDBType <> 0 Then

                Dim parameters(1) As OracleParameter
                parameters(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                parameters(1) = New OracleParameter(":ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)


                ' Any row returned by sp_hrBoNhiemChucVu_HieuLuc_CheckExist gives True, and an
                ' empty table gives False.
                Dim table As DataTable = UDB.SelectTableSP("sp_hrBoNhiemChucVu_HieuLuc_CheckExist", parameters)
                If table.Rows.Count > 0 Then
                    Return True

                Else
                    Return False
                End If
            Else
                Dim parameters(1) As SqlParameter
                parameters(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                parameters(1) = New SqlParameter("@ID_bo_nhiem_chuc_vu", ID_bo_nhiem_chuc_vu)


                Dim table As DataTable = UDB.SelectTableSP("sp_hrBoNhiemChucVu_HieuLuc_CheckExist", parameters)
                If table.Rows.Count > 0 Then
                    Return True

                Else
                    Return False
                End If
            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function CheckExist_BoNhiemChucVu_HienTai(ByVal ID_can_bo As Integer, _
    ByVal Tu_ngay_bo_nhiem As DateTime, _
    ByVal So_quyet_dinh_bo_nhiem As String, ByVal Kiem_nhiem As Boolean) As Boolean

        Try
            ' On the Oracle path only ID_can_bo is bound to the procedure. Tu_ngay_bo_nhiem,
            ' So_quyet_dinh_bo_nhiem and Kiem_nhiem reach the procedure only when gDBType is 0.
            If gDBType <> 0 Then

                Dim parameters(0) As OracleParameter
                parameters(0) = New OracleParameter(":ID_can_bo", ID_can_bo)

                Dim table As DataTable = UDB.SelectTableSP("sp_hrBoNhiemChucVu_HienTai_CheckExist", parameters)
                If table.Rows.Count > 0 Then
                    Return True

                Else
                    Return False
                End If
            Else
                ' Sends all four values. An unset Tu_ngay_bo_nhiem goes as NULL, as in the
                ' insert. Kiem_nhiem goes as a Boolean.
                Dim parameters(3) As SqlParameter
                parameters(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                ' Tu_ngay_bo_nhiem is a DateTime, so Nothing here is its default, 1/1/0001
                ' 00:00:00. A caller passing exactly that value gets NULL sent, and any other date
                ' is sent unchanged.
                parameters(1) = New SqlParameter("@Tu_ngay_bo_nhiem", If(Tu_ngay_bo_nhiem = Nothing, CObj(DBNull.Value), CObj(Tu_ngay_bo_nhiem)))
                parameters(2) = New SqlParameter("@So_quyet_dinh_bo_nhiem", So_quyet_dinh_bo_nhiem)
                parameters(3) = New SqlParameter("@Kiem_nhiem", Kiem_nhiem)

                Dim table As DataTable = UDB.SelectTableSP("sp_hrBoNhiemChucVu_HienTai_CheckExist", parameters)
                ' As in the other checks, row count alone decides the result: any returned row
                ' means True.
                If table.Rows.Count > 0 Then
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
