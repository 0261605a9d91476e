' Data access for class (svLop) records and the lookup lists around them, all run against the
' database through the shared UDB helpers. Each method either builds a SQL string or fills a
' SqlParameter array, then hands it to UDB.SelectTable, UDB.SelectTableSP or UDB.ExecuteSP and
' returns that result unchanged. The class keeps no state, so the methods can be called in any
' order on any instance. Every method catches and rethrows, so database errors still reach the
' caller.
Option Strict On

Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports GarviLin.Entity

''' <summary>
''' Has no fields, so any instance works the same as any other.
''' </summary>
Public Class Lop_DAL

    Public Function Load_DanhMucHeDaoTao_List() As DataTable

        Try
            Dim strSQL As String = "SELECT * FROM svHe ORDER BY Ten_he"
            Return GarviLin.Machine.UDB.SelectTable(strSQL)

        Catch exp As Exception

            ' The exception is rethrown as is, so the caller sees the same error and no empty
            ' table is returned in its place.
            Throw exp
        End Try

    End Function

    Public Function Load_DanhMucKhoaDaoTao_List(ByVal ID_he As Integer) As DataTable

        Try
            ' The subquery keeps only svKhoa rows that at least one svLop row with this ID_he
            ' refers to. For ID_he = 3 the text ends in "WHERE ID_he=3) ORDER BY Ten_khoa".
            Dim strSQL As String = "SELECT * FROM svKhoa WHERE ID_khoa IN(SELECT ID_khoa FROM svLop WHERE ID_he=" & ID_he.ToString _
                            & ") ORDER BY Ten_khoa"
            Return GarviLin.Machine.UDB.SelectTable(strSQL)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    ''' <summary>
    ''' Overload with no filter, so it returns every svKhoa row, sorted by Ten_khoa.
    ''' </summary>
    Public Function Load_DanhMucKhoaDaoTao_List() As DataTable

        Try
            Dim strSQL As String = "SELECT * FROM svKhoa ORDER BY Ten_khoa"
            Return GarviLin.Machine.UDB.SelectTable(strSQL)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function Load_DanhMucKhoaHoc_List() As DataTable

        Try
            ' DISTINCT gives one row per Khoa_hoc value, largest first. The same column is also
            ' returned under the alias Khoa_hoc1, so each row carries the value twice.
            Dim strSQL As String = "SELECT DISTINCT Khoa_hoc, Khoa_hoc AS Khoa_hoc1 FROM svLop" _
                & " ORDER BY Khoa_hoc DESC"
            Return GarviLin.Machine.UDB.SelectTable(strSQL)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function Load_DanhMucNganh_List(ByVal ID_he As Integer, ByVal ID_khoa As Integer) As DataTable

        Try
            ' A VB array declared with upper bound 1 has two slots, one for each parameter below.
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@ID_he", ID_he)
            arParams(1) = New SqlParameter("@ID_khoa", ID_khoa)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svNganh_Load_HeKhoa", arParams)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    ''' <summary>
    ''' The three values go to sp_svLop_ChuyenHeDaoTao, and the integer that ExecuteSP returns is
    ''' passed back as is.
    ''' </summary>
    Public Function ChuyenHeDaoTao(ByVal ID_he_cu As Integer, ByVal Khoa_hoc As Integer, ByVal ID_he_moi As Integer) As Integer

        Try
            Dim arParams(2) As SqlParameter
            arParams(0) = New SqlParameter("@ID_he_cu", ID_he_cu)
            arParams(1) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            arParams(2) = New SqlParameter("@ID_he_moi", ID_he_moi)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svLop_ChuyenHeDaoTao", arParams)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function Load_DanhMucChuyenNganh_List(ByVal ID_nganh As Integer) As DataTable

        Dim strSQL As String

        Try
            ' ID_nganh is built into the SQL as its decimal text, so only svChuyenNganh rows with
            ' that exact ID_nganh come back, sorted by Chuyen_nganh.
            strSQL = "SELECT * FROM svChuyenNganh WHERE ID_nganh=" & ID_nganh.ToString _
                                                     & " ORDER BY Chuyen_nganh"
            Return GarviLin.Machine.UDB.SelectTable(strSQL)
        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function UpdateSoSVTheoDanhSach(ByVal ID_lop As Integer) As Integer

        Try
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@ID_lop", ID_lop)
            ' Only ID_lop is passed, so any count the procedure stores comes from what the
            ' procedure itself reads.
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svLopSiSo_Update", arParams)

        Catch exp As Exception

            Throw exp
        End Try

    End Function
    ''' <summary>
    ''' dsID_lop goes to the procedure as one string parameter. How it is split into IDs is left to
    ''' sp_svLop_Load_List.
    ''' </summary>
    Public Function Load_Lop_List(ByVal dsID_lop As String) As DataTable

        Try
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@dsID_lop", dsID_lop)
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svLop_Load_List", arParams)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function Load_Lop_List() As DataTable

        Try
            ' Uses the SelectTableSP call with no parameter array.
            Return GarviLin.Machine.UDB.SelectTableSP("sp_svLop_Load_List_all")

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function Insert_Lop(ByVal obj As GarviLin.MarkCore.Entity.Lop) As Integer

        Try
            ' Upper bound 7 gives eight slots, one per Lop property. Each name must match a
            ' parameter of sp_svLop_Insert.
            Dim arParams(7) As SqlParameter
            arParams(0) = New SqlParameter("@Ten_lop", obj.Ten_lop)
            arParams(1) = New SqlParameter("@ID_he", obj.ID_he)
            arParams(2) = New SqlParameter("@ID_khoa", obj.ID_khoa)
            arParams(3) = New SqlParameter("@ID_chuyen_nganh", obj.ID_chuyen_nganh)
            arParams(4) = New SqlParameter("@Khoa_hoc", obj.Khoa_hoc)
            arParams(5) = New SqlParameter("@Nien_khoa", obj.Nien_khoa)
            arParams(6) = New SqlParameter("@ID_dt", obj.ID_dt)
            arParams(7) = New SqlParameter("@So_sv", obj.So_sv)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svLop_Insert", arParams)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function Update_Lop(ByVal obj As GarviLin.MarkCore.Entity.Lop, ByVal ID_lop As Integer) As Integer

        Try
            ' Nine slots: ID_lop comes from the argument, not from obj, followed by the same eight
            ' properties that Insert_Lop sends.
            Dim arParams(8) As SqlParameter
            arParams(0) = New SqlParameter("@ID_lop", ID_lop)
            arParams(1) = New SqlParameter("@Ten_lop", obj.Ten_lop)
            arParams(2) = New SqlParameter("@ID_he", obj.ID_he)
            arParams(3) = New SqlParameter("@ID_khoa", obj.ID_khoa)
            arParams(4) = New SqlParameter("@ID_chuyen_nganh", obj.ID_chuyen_nganh)
            arParams(5) = New SqlParameter("@Khoa_hoc", obj.Khoa_hoc)
            arParams(6) = New SqlParameter("@Nien_khoa", obj.Nien_khoa)
            arParams(7) = New SqlParameter("@ID_dt", obj.ID_dt)
            arParams(8) = New SqlParameter("@So_sv", obj.So_sv)
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svLop_Update", arParams)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function Update_Lop_RaTruong(ByVal ID_lop As Integer) As Integer

        Try
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@ID_lop", ID_lop)
            ' Ra_truong is sent as 1. Update_Lop_VaoTruong calls the same procedure with 0, so the
            ' two methods differ only in this value.
            arParams(1) = New SqlParameter("@Ra_truong", CObj(1))
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svLopRaVaoTruong_Update", arParams)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function Update_Lop_VaoTruong(ByVal ID_lop As Integer) As Integer

        Try
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@ID_lop", ID_lop)
            ' Same as Update_Lop_RaTruong except that Ra_truong is 0.
            arParams(1) = New SqlParameter("@Ra_truong", CObj(0))
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svLopRaVaoTruong_Update", arParams)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

    Public Function Delete_Lop(ByVal ID_lop As Integer) As Integer

        Try
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@ID_lop", ID_lop)
            ' Returns whatever ExecuteSP reports for sp_svLop_Delete, with no check here on its
            ' value.
            Return GarviLin.Machine.UDB.ExecuteSP("sp_svLop_Delete", arParams)

        Catch exp As Exception

            Throw exp
        End Try

    End Function

End Class
