Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.MarkCore.Entity
Imports GarviLin.Machine
''' <summary>
''' Thin data-access wrapper over the grade stored procedures. Each method checks gDBType. The SQL
''' Server branch builds SqlParameter objects and the other branch builds OracleParameter objects,
''' and both pass the same procedure name to UDB. Parameter arrays are declared with VB upper
''' bounds, so Dim mParam(5) holds six entries, indexes 0 to 5. Adding a parameter means raising
''' that bound too, or the new index throws IndexOutOfRangeException. Exceptions are caught only to
''' be rethrown, so every failure reaches the caller unhandled.
''' </summary>
Public Class Diem_DAL

#Region " Method "
#Region "Diem Thi tot nghiep"
    ''' <summary>
    ''' Reads by Ma_sv text. The other detail methods in this region read by ID_diem.
    ''' </summary>
    Function getThongTinDiem(ByVal Ma_sv As String) As DataTable
        Try
            ' gDBType is read on every call and is not cached, so changing it at run time affects
            ' the very next call. Any value other than DBType.SQL_SERVER takes the Else branch,
            ' not only an Oracle setting.
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                ' Ma_sv is a String, so SqlClient infers NVarChar for @Ma_sv. If the caller passes
                ' Nothing, the parameter's Value is null, and SqlClient leaves such a parameter
                ' out of the call. The procedure then uses its own default or fails for a missing
                ' argument. Use DBNull.Value to send a real NULL.
                mParam(0) = New SqlParameter("@Ma_sv", Ma_sv)
                Return UDB.SelectTableSP("sp_svThongTinChiTietDiemSinhVien", mParam)
            Else

                Dim mParam(0) As OracleParameter
                ' The Oracle parameter carries the same value under a colon-prefixed name. Both
                ' branches repeat the procedure literal, so renaming the procedure means editing
                ' both strings, or one database type keeps calling the old name.
                mParam(0) = New OracleParameter(":Ma_sv", Ma_sv)
                Return UDB.SelectTableSP("sp_svThongTinChiTietDiemSinhVien", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Component detail for one ID_diem.
    ''' </summary>
    Function getThongTinDiemThanhPhan(ByVal ID_diem As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                ' ID_diem is an Integer, so @ID_diem is inferred as Int. The component, exam and
                ' practical reads each send only this one key to their own procedure. A caller
                ' showing all three details for one score therefore makes three separate round
                ' trips with the same ID_diem.
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                ' The DataTable is handed back exactly as UDB.SelectTableSP produced it. Nothing
                ' here checks for an empty result, so a caller must test Rows.Count before reading
                ' Rows(0). Otherwise an ID_diem with no component rows throws
                ' IndexOutOfRangeException on the first index.
                Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThanhPhanSinhVien", mParam)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Exam detail for one ID_diem.
    ''' </summary>
    Function getThongTinDiemThi(ByVal ID_diem As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                ' Exam rows are fetched by the same single key as the component rows. Whether one
                ' ID_diem yields one row or several is decided by
                ' sp_svThongTinChiTietDiemThiSinhVien, so callers should loop over Rows rather
                ' than assume exactly one.
                Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThiSinhVien", mParam)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Practical detail for one ID_diem.
    ''' </summary>
    Function getThongTinDiemThucHanh(ByVal ID_diem As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                ' The practical detail follows the same one-key pattern. Its columns come only
                ' from sp_svThongTinChiTietDiemThucHanhSinhVien, so renaming a column in that
                ' procedure breaks any caller that indexes the DataTable by name, and nothing here
                ' catches it earlier.
                Return UDB.SelectTableSP("sp_svThongTinChiTietDiemThucHanhSinhVien", mParam)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
#End Region
#Region "Diem thi"
    ''' <summary>
    ''' Practical-score counterpart of getDiemSinhVien_DiemExcel, with the same three values and a
    ''' different procedure.
    ''' </summary>
    Public Function getDiemSinhVien_DiemThucHanhExcel(ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_dv As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                ' ID_sv and ID_mon are Integers and go as Int. ID_dv is a String and goes as
                ' NVarChar, so an ID_dv such as "5" is still sent as text.
                mParam(0) = New SqlParameter("@ID_sv", ID_sv)
                mParam(1) = New SqlParameter("@ID_mon", ID_mon)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                ' This procedure name differs from the one getDiemSinhVien_DiemExcel calls only by
                ' its ThucHanh part. If a copy of one method keeps the old literal, it compiles
                ' and runs but silently returns the other procedure's rows.
                Return UDB.SelectTableSP("sp_svDiem_Excel_GetDiemThucHanhSinhVien", mParam)
            Else
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter(":ID_sv", ID_sv)
                mParam(1) = New OracleParameter(":ID_mon", ID_mon)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                Return UDB.SelectTableSP("sp_svDiem_Excel_GetDiemThucHanhSinhVien", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same inputs as Check_MonBatBuoc_SV_List but calls
    ''' sp_svDanhSachThiTotNghiep_Check_MonBatBuoc_List. Pick by procedure, not by argument shape.
    ''' </summary>
    Public Function Check_MonBatBuoc_XetThiLuanVanTotNghiep_SV_List(ByVal ID_SV As Integer, ByVal ID_dt As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(1) As SqlParameter
                ' @ID_SV is spelled in upper case here, while most methods send @ID_sv. Matching
                ' the spelling the procedure declares avoids depending on the server collation for
                ' the match.
                mParam(0) = New SqlParameter("@ID_SV", ID_SV)
                mParam(1) = New SqlParameter("@ID_dt", ID_dt)
                ' The rows come back unchanged and no pass or fail value is derived here. The
                ' caller must interpret them, including what an empty table means.
                Return UDB.SelectTableSP("sp_svDanhSachThiTotNghiep_Check_MonBatBuoc_List", mParam)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same inputs as Check_MonBatBuoc_XetThiLuanVanTotNghiep_SV_List but calls
    ''' sp_svDanhSachTotNghiep_Check_MonBatBuoc_List.
    ''' </summary>
    Public Function Check_MonBatBuoc_SV_List(ByVal ID_SV As Integer, ByVal ID_dt As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(1) As SqlParameter
                mParam(0) = New SqlParameter("@ID_SV", ID_SV)
                mParam(1) = New SqlParameter("@ID_dt", ID_dt)
                ' The inputs and array are identical to
                ' Check_MonBatBuoc_XetThiLuanVanTotNghiep_SV_List; only this procedure literal
                ' differs. An edit to the parameter list here has to be repeated there.
                Return UDB.SelectTableSP("sp_svDanhSachTotNghiep_Check_MonBatBuoc_List", mParam)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' dsID_lop is sent as one string value.
    ''' </summary>
    Public Function Load_ThanhPhanMon_TheoLop(ByVal dsID_lop As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                ' No Size is set on the parameter, so SqlClient sizes it from the string's length,
                ' and this code does not cut a long dsID_lop short. The procedure's declared
                ' parameter length still applies. How the text is split into IDs is fixed inside
                ' the procedure.
                mParam(0) = New SqlParameter("@dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svThanhPhanMon_TheoLop_Load_List", mParam)
            Else
                Dim mParam(0) As OracleParameter
                mParam(0) = New OracleParameter("@dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svThanhPhanMon_TheoLop_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Filtered by ID_he, unlike the parameterless Load_XepLoaiHocTap, which returns every row its
    ''' procedure gives.
    ''' </summary>
    Public Function Load_XepLoaiHocTap_thangdiem10(ByVal ID_he As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                ' ID_he is a single Integer here, while Load_ThanhPhanMon takes dsID_he as text. A
                ' caller holding the value as a string must convert it first, e.g. CInt("3") gives
                ' 3.
                mParam(0) = New SqlParameter("@ID_he", ID_he)
                Return UDB.SelectTableSP("sp_svXepLoaiHocTapThangdiem10_Load_List", mParam)
            Else
                Dim mParam(0) As OracleParameter
                mParam(0) = New OracleParameter("@ID_he", ID_he)
                Return UDB.SelectTableSP("sp_svXepLoaiHocTapThangdiem10_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Single-argument overload that calls sp_svThanhPhanMon_Load_List with dsID_he only.
    ''' </summary>
    Public Function Load_ThanhPhanMon(ByVal dsID_he As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                ' dsID_he goes out as one NVarChar value, the same way dsID_lop does in
                ' Load_ThanhPhanMon_TheoLop. An empty string is sent as an empty value, not as
                ' NULL.
                mParam(0) = New SqlParameter("@dsID_he", dsID_he)
                Return UDB.SelectTableSP("sp_svThanhPhanMon_Load_List", mParam)
            Else
                Dim mParam(0) As OracleParameter
                mParam(0) = New OracleParameter("@dsID_he", dsID_he)
                Return UDB.SelectTableSP("sp_svThanhPhanMon_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Overload of Load_ThanhPhanMon that calls a different procedure,
    ''' sp_svThanhPhanMonDiem_Load_List. Choosing between the overloads changes which procedure
    ''' runs, not just which filters apply.
    ''' </summary>
    Public Function Load_ThanhPhanMon(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_lops As String, ByVal ID_mon As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Upper bound 5 gives six slots for the six arguments. Hoc_ky is placed at index 0
                ' although it is the third argument, and ID_dv, the first argument, lands at index
                ' 4. Each value is paired with its own name in the constructor, so the differing
                ' order does not mix values up.
                Dim mParam(5) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                ' ID_lops is plural text sent as one NVarChar value, while ID_mon stays an
                ' Integer. This overload therefore sends ID_mon and the ID_lops text together,
                ' which the one-argument overload does not.
                mParam(2) = New SqlParameter("@ID_lops", ID_lops)
                mParam(3) = New SqlParameter("@ID_mon", ID_mon)
                mParam(4) = New SqlParameter("@ID_dv", ID_dv)
                mParam(5) = New SqlParameter("@dsID_he", dsID_he)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiem_Load_List", mParam)
            Else
                Dim mParam(5) As OracleParameter
                mParam(0) = New OracleParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter("@ID_lops", ID_lops)
                mParam(3) = New OracleParameter("@ID_mon", ID_mon)
                mParam(4) = New OracleParameter("@ID_dv", ID_dv)
                mParam(5) = New OracleParameter("@dsID_he", dsID_he)
                Return UDB.SelectTableSP("sp_svThanhPhanMonDiem_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' ID_mon_tc is a String and ID_lop_tc an Integer here. Load_Diem_TongHopTinChi_List takes
    ''' ID_mon_tc as an Integer, so the two procedures receive different types under the same name.
    ''' </summary>
    Public Function Load_ThanhPhanMon_TinChi(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon_tc As String, ByVal ID_lop_tc As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(5) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                ' ID_lop_tc is an Integer, so @ID_lop_tc goes as Int, while ID_mon_tc is a String
                ' and goes as NVarChar. Load_ThanhPhanMon_TinChi_New sends the same @ID_lop_tc
                ' name as text.
                mParam(2) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                mParam(3) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
                mParam(4) = New SqlParameter("@ID_dv", ID_dv)
                mParam(5) = New SqlParameter("@dsID_he", dsID_he)
                Return UDB.SelectTableSP("sp_svThanhPhanMonTinChiDiem_Load_List", mParam)
            Else
                Dim mParam(5) As OracleParameter
                mParam(0) = New OracleParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter("@ID_lop_tc", ID_lop_tc)
                mParam(3) = New OracleParameter("@ID_mon_tc", ID_mon_tc)
                mParam(4) = New OracleParameter("@ID_dv", ID_dv)
                mParam(5) = New OracleParameter("@dsID_he", dsID_he)
                Return UDB.SelectTableSP("sp_svThanhPhanMonTinChiDiem_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_ThanhPhanMon_TinChi_New(ByVal ID_dv As String, ByVal dsID_he As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_mon_tc As String, ByVal sID_lop_tc As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(5) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                ' The s-prefixed argument is sent under the unprefixed name @ID_lop_tc. Renaming
                ' the argument or the name string alone breaks this pairing, and a wrong name
                ' string reaches the database as a parameter the procedure does not declare.
                mParam(2) = New SqlParameter("@ID_lop_tc", sID_lop_tc)
                mParam(3) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
                mParam(4) = New SqlParameter("@ID_dv", ID_dv)
                mParam(5) = New SqlParameter("@dsID_he", dsID_he)
                Return UDB.SelectTableSP("sp_svThanhPhanMonTinChiDiem_New_Load_List", mParam)
            Else
                Dim mParam(5) As OracleParameter
                mParam(0) = New OracleParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter("@ID_lop_tc", sID_lop_tc)
                mParam(3) = New OracleParameter("@ID_mon_tc", ID_mon_tc)
                mParam(4) = New OracleParameter("@ID_dv", ID_dv)
                mParam(5) = New OracleParameter("@dsID_he", dsID_he)
                Return UDB.SelectTableSP("sp_svThanhPhanMonTinChiDiem_New_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_DiemThanhPhan(ByVal ID_dv As String, ByVal ID_sv As Integer, ByVal ID_mon As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                mParam(0) = New SqlParameter("@ID_sv", ID_sv)
                mParam(1) = New SqlParameter("@ID_mon", ID_mon)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                Return UDB.SelectTableSP("sp_svDiemThanhPhan_Load_List", mParam)
            Else
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter("@ID_sv", ID_sv)
                mParam(1) = New OracleParameter("@ID_mon", ID_mon)
                mParam(2) = New OracleParameter("@ID_dv", ID_dv)
                Return UDB.SelectTableSP("sp_svDiemThanhPhan_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Optional filters go out as their defaults, 0 for numbers and an empty string for text, never
    ''' as NULL. Whether 0 or an empty string means "no filter" is up to the procedure. dsID_lop and
    ''' dsID_sv are each sent as one string value.
    ''' </summary>
    Public Function Load_Diem_List(ByVal ID_dv As String, ByVal dsID_lop As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_sv As String = "", Optional ByVal ID_mon As Integer = 0) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Optional defaults are compiled into each calling assembly. Changing 0 or "" in
                ' this signature does not alter what already-built callers send until they are
                ' recompiled.
                Dim mParam(5) As SqlParameter
                ' Worked case: Load_Diem_List(dv, lops) with no optional values sends six
                ' parameters in this array order: @Hoc_ky 0, @Nam_hoc "", @ID_dv dv, @dsID_lop
                ' lops, @dsID_sv "" and @ID_mon 0.
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(4) = New SqlParameter("@dsID_sv", dsID_sv)
                mParam(5) = New SqlParameter("@ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svDiem_Load_List", mParam)
            Else
                Dim mParam(5) As OracleParameter
                ' The Oracle branch repeats the six values under colon-prefixed names at the same
                ' indexes. Adding a filter means editing both arrays and both upper bounds.
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(4) = New OracleParameter(":dsID_sv", dsID_sv)
                mParam(5) = New OracleParameter(":ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svDiem_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' ID_dt is a String that defaults to "0". The procedure therefore receives the text "0", which
    ''' SqlClient infers as NVarChar, not an integer. The other parameters follow Load_Diem_List,
    ''' but this call goes to sp_svDiemTongHop_TheoKyGoc_Load_List.
    ''' </summary>
    Public Function Load_Diem_TongHop_TheoKyGoc_List(ByVal ID_dv As String, ByVal dsID_lop As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_sv As String = "", Optional ByVal ID_mon As Integer = 0, Optional ByVal ID_dt As String = "0") As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Upper bound 6 gives seven slots: Load_Diem_List's six values at indexes 0 to 5,
                ' then @ID_dt at index 6.
                Dim mParam(6) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(4) = New SqlParameter("@dsID_sv", dsID_sv)
                mParam(5) = New SqlParameter("@ID_mon", ID_mon)
                ' A caller holding an Integer ID_dt has to pass it as text, e.g. CStr(12) gives
                ' "12". The implicit Object-to-Integer returns elsewhere in this class need Option
                ' Strict Off, and under that setting an Integer argument is also converted at the
                ' call without a cast.
                mParam(6) = New SqlParameter("@ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHop_TheoKyGoc_Load_List", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(4) = New OracleParameter(":dsID_sv", dsID_sv)
                mParam(5) = New OracleParameter(":ID_mon", ID_mon)
                mParam(6) = New OracleParameter(":ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHop_TheoKyGoc_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same parameters as Load_Diem_TongHop_TheoKyGoc_List, including the text ID_dt defaulting to
    ''' "0". It calls sp_svDiemTongHop_Load_List instead.
    ''' </summary>
    Public Function Load_Diem_TongHop_List(ByVal ID_dv As String, ByVal dsID_lop As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_sv As String = "", Optional ByVal ID_mon As Integer = 0, Optional ByVal ID_dt As String = "0") As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Four summary loads share this signature and array and differ only in the
                ' procedure literal. A copied method whose literal is not changed still compiles
                ' and runs, but returns the other report's rows.
                Dim mParam(6) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(4) = New SqlParameter("@dsID_sv", dsID_sv)
                mParam(5) = New SqlParameter("@ID_mon", ID_mon)
                ' ID_dt is sent as NVarChar here. Load_Diem_TongHop_SVThoiHoc_List sends @ID_dt as
                ' an Integer, so the same name carries different SQL types across these methods.
                mParam(6) = New SqlParameter("@ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHop_Load_List", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(4) = New OracleParameter(":dsID_sv", dsID_sv)
                mParam(5) = New OracleParameter(":ID_mon", ID_mon)
                mParam(6) = New OracleParameter(":ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHop_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same parameters as the other summary loads, with ID_dt sent as text. It calls the
    ''' KhongThanhPhan_TheoKyGoc procedure.
    ''' </summary>
    Public Function Load_Diem_TongHop_KhongThanhPhan_TheoKyGoc_List(ByVal ID_dv As String, ByVal dsID_lop As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_sv As String = "", Optional ByVal ID_mon As Integer = 0, Optional ByVal ID_dt As String = "0") As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' The seven values match the two loads above in order and names. A new parameter
                ' for these procedures has to be added to all four summary methods in the same
                ' position.
                Dim mParam(6) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(4) = New SqlParameter("@dsID_sv", dsID_sv)
                mParam(5) = New SqlParameter("@ID_mon", ID_mon)
                mParam(6) = New SqlParameter("@ID_dt", ID_dt)
                ' The procedure literal carries both KhongThanhPhan and TheoKyGoc, and it is the
                ' only thing setting this method apart. Check it character by character when
                ' editing.
                Return UDB.SelectTableSP("sp_svDiemTongHop_KhongThanhPhan_TheoKyGoc_Load_List", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(4) = New OracleParameter(":dsID_sv", dsID_sv)
                mParam(5) = New OracleParameter(":ID_mon", ID_mon)
                mParam(6) = New OracleParameter(":ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHop_KhongThanhPhan_TheoKyGoc_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same parameters as Load_Diem_TongHop_List, with ID_dt sent as text. It calls the
    ''' KhongThanhPhan procedure.
    ''' </summary>
    Public Function Load_Diem_TongHop_KhongThanhPhan_List(ByVal ID_dv As String, ByVal dsID_lop As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_sv As String = "", Optional ByVal ID_mon As Integer = 0, Optional ByVal ID_dt As String = "0") As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(6) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(4) = New SqlParameter("@dsID_sv", dsID_sv)
                mParam(5) = New SqlParameter("@ID_mon", ID_mon)
                mParam(6) = New SqlParameter("@ID_dt", ID_dt)
                ' With the three methods above, this completes a two-by-two set: with or without
                ' KhongThanhPhan, and with or without TheoKyGoc, in the procedure name. Choose the
                ' method by that pair, since the arguments give no hint.
                Return UDB.SelectTableSP("sp_svDiemTongHop_KhongThanhPhan_Load_List", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(4) = New OracleParameter(":dsID_sv", dsID_sv)
                mParam(5) = New OracleParameter(":ID_mon", ID_mon)
                mParam(6) = New OracleParameter(":ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHop_KhongThanhPhan_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Only Hoc_ky and Nam_hoc are sent. No ID_dv, class or subject filter reaches the procedure
    ''' from here.
    ''' </summary>
    Public Function Load_Diem_TongHop_DiemDanh_Load_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(1) As SqlParameter
                ' Hoc_ky and Nam_hoc are required here, not Optional, so callers cannot rely on
                ' the 0 and "" defaults the other summary loads use.
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                ' The table is returned as the procedure gives it. Narrowing it further has to
                ' happen on the caller's side, for example with DataTable.Select or a DataView
                ' over the result.
                Return UDB.SelectTableSP("sp_svDiemTongHop_DiemDanh_Load_List", mParam)
            Else
                Dim mParam(1) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemTongHop_DiemDanh_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Sends six parameters, and ID_dt goes out as text defaulting to "0".
    ''' </summary>
    Public Function Load_Diem_TongHop_DiemThucHanh_Load_List(ByVal ID_dv As String, ByVal dsID_lop As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_sv As String = "", Optional ByVal ID_mon As Integer = 0, Optional ByVal ID_dt As String = "0") As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Upper bound 5 gives six slots, so @ID_mon sits at index 4 and @ID_dt at index 5,
                ' one place earlier than in the seven-value summary loads. Lines copied between
                ' them need their indexes renumbered.
                Dim mParam(5) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(4) = New SqlParameter("@ID_mon", ID_mon)
                mParam(5) = New SqlParameter("@ID_dt", ID_dt)
                ' The procedure is sp_svDiemTongHop_ThucHanh_Load_List, without the Diem before
                ' ThucHanh that the method name carries, so searching by the method name will not
                ' find it.
                Return UDB.SelectTableSP("sp_svDiemTongHop_ThucHanh_Load_List", mParam)
            Else
                Dim mParam(5) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(4) = New OracleParameter(":ID_mon", ID_mon)
                mParam(5) = New OracleParameter(":ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHop_ThucHanh_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' All six values are required here; none are Optional. ID_mon_tc is an Integer in this method.
    ''' </summary>
    Public Function Load_Diem_TongHopTinChi_List(ByVal ID_dv As String,
                                       ByVal Hoc_ky As Integer,
                                       ByVal Nam_hoc As String,
                                       ByVal ID_mon As Integer,
                                       ByVal ID_lop_tc As Integer,
                                       ByVal ID_mon_tc As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(5) As SqlParameter
                ' ID_dv leads the array here, unlike the list loads that start with Hoc_ky.
                ' ID_mon, fourth in the signature, is placed last at index 5.
                mParam(0) = New SqlParameter("@ID_dv", ID_dv)
                mParam(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(3) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                ' ID_mon_tc goes as Int. A caller holding the String form taken by
                ' Load_ThanhPhanMon_TinChi is converted at the call, e.g. "42" gives 42. A
                ' non-numeric string throws InvalidCastException there, before any database work.
                mParam(4) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
                mParam(5) = New SqlParameter("@ID_mon", ID_mon)

                Return UDB.SelectTableSP("sp_svDiemTinChiTongHop_Load_List", mParam)
            Else
                Dim mParam(5) As OracleParameter
                mParam(0) = New OracleParameter(":ID_dv", ID_dv)
                mParam(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(3) = New OracleParameter(":ID_lop_tc", ID_lop_tc)
                mParam(4) = New OracleParameter(":ID_mon_tc", ID_mon_tc)
                mParam(5) = New OracleParameter(":ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svDiemTinChiTongHop_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Filters by ID_dv, Hoc_ky, Nam_hoc and ID_mon only. There is no class list parameter, so the
    ''' result spans every class for that subject and term that the procedure returns.
    ''' </summary>
    Public Function Load_KhongDuDKDuThiDiemTP_List(
                                       ByVal ID_dv As String,
                                       ByVal Hoc_ky As Integer,
                                       ByVal Nam_hoc As String,
                                       ByVal ID_mon As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Upper bound 3 gives four slots, matching the four arguments one to one and in
                ' signature order.
                Dim mParam(3) As SqlParameter
                mParam(0) = New SqlParameter("@ID_dv", ID_dv)
                mParam(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(3) = New SqlParameter("@ID_mon", ID_mon)
                ' The procedure name ends in _List without Load, unlike most literals in this
                ' class. Keep it exactly as it is when copying the method.
                Return UDB.SelectTableSP("sp_svKhongDuDKDuThiDiemTPTongHop_List", mParam)
            Else
                Dim mParam(3) As OracleParameter
                mParam(0) = New OracleParameter(":ID_dv", ID_dv)
                mParam(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(3) = New OracleParameter(":ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svKhongDuDKDuThiDiemTPTongHop_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Full six-parameter call to sp_svDiemThi_Load_List. Load_DiemThi sends only three of these to
    ''' the same procedure.
    ''' </summary>
    Public Function Load_DiemThi_List(ByVal ID_dv As String, ByVal dsID_lop As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_sv As String = "", Optional ByVal ID_mon As Integer = 0) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' This sends @dsID_sv as text and adds term, year and class filters, where
                ' Load_DiemThi addresses one student by the Integer @ID_sv. Passing "" for dsID_sv
                ' still sends an empty text value.
                Dim mParam(5) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(4) = New SqlParameter("@dsID_sv", dsID_sv)
                mParam(5) = New SqlParameter("@ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svDiemThi_Load_List", mParam)
            Else
                Dim mParam(5) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(4) = New OracleParameter(":dsID_sv", dsID_sv)
                mParam(5) = New OracleParameter(":ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svDiemThi_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Full six-parameter call to sp_svDiemThanhPhan_Load_List. Load_DiemThanhPhan sends only three
    ''' of these to the same procedure.
    ''' </summary>
    Public Function Load_DiemThanhPhan_List(ByVal ID_dv As String, ByVal dsID_lop As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_sv As String = "", Optional ByVal ID_mon As Integer = 0) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(5) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(4) = New SqlParameter("@dsID_sv", dsID_sv)
                mParam(5) = New SqlParameter("@ID_mon", ID_mon)
                ' The six names and their order are the same as Load_DiemThi_List's; only the
                ' procedure differs. A filter added to one method is not added to the other
                ' automatically.
                Return UDB.SelectTableSP("sp_svDiemThanhPhan_Load_List", mParam)
            Else
                Dim mParam(5) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(4) = New OracleParameter(":dsID_sv", dsID_sv)
                mParam(5) = New OracleParameter(":ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svDiemThanhPhan_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_DiemThi(ByVal ID_dv As String, ByVal ID_sv As Integer, ByVal ID_mon As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                mParam(0) = New SqlParameter("@ID_sv", ID_sv)
                mParam(1) = New SqlParameter("@ID_mon", ID_mon)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                Return UDB.SelectTableSP("sp_svDiemThi_Load_List", mParam)
            Else
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter("@ID_sv", ID_sv)
                mParam(1) = New OracleParameter("@ID_mon", ID_mon)
                mParam(2) = New OracleParameter("@ID_dv", ID_dv)
                Return UDB.SelectTableSP("sp_svDiemThi_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Both branches make the same parameterless call. A change to one must be copied to the other
    ''' or the database types drift apart.
    ''' </summary>
    Public Function Load_DiemQuyDoi() As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' The procedure is called without a parameter array. Any parameter it declares
                ' must therefore have a default in the database, or the call fails.
                Return UDB.SelectTableSP("sp_svDiemQuyDoi_List")
            Else
                Return UDB.SelectTableSP("sp_svDiemQuyDoi_List")
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Loads sp_svDiemRenLuyenQuyDoi_Load_List with no filter, using identical calls in both
    ''' branches. Its literal ends in _Load_List, while Load_DiemQuyDoi's procedure ends in _List
    ''' only, so one search pattern will not find both.
    ''' </summary>
    Public Function Load_DiemRenLuyenQuyDoi() As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Return UDB.SelectTableSP("sp_svDiemRenLuyenQuyDoi_Load_List")
            Else
                Return UDB.SelectTableSP("sp_svDiemRenLuyenQuyDoi_Load_List")
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the unfiltered table of sp_svXepLoaiHocTap_Load_List. Load_XepLoaiHocTap_thangdiem10
    ''' reads a different procedure filtered by ID_he, so rows from the two methods need not match
    ''' and should not be mixed in one lookup.
    ''' </summary>
    Public Function Load_XepLoaiHocTap() As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Return UDB.SelectTableSP("sp_svXepLoaiHocTap_Load_List")
            Else
                Return UDB.SelectTableSP("sp_svXepLoaiHocTap_Load_List")
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Loads sp_svXepLoaiChungChi_Load_List with no filter. This class holds no fields, so every
    ''' call goes back to the procedure rather than to a table kept here.
    ''' </summary>
    Public Function Load_XepLoaiChungChi() As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Return UDB.SelectTableSP("sp_svXepLoaiChungChi_Load_List")
            Else
                Return UDB.SelectTableSP("sp_svXepLoaiChungChi_Load_List")
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Loads sp_svXepHangHocLuc_Load_List with no filter, using identical calls in both branches.
    ''' Any row order comes from the procedure, since nothing here sorts the table.
    ''' </summary>
    Public Function Load_XepHangHocLuc() As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Return UDB.SelectTableSP("sp_svXepHangHocLuc_Load_List")
            Else
                Return UDB.SelectTableSP("sp_svXepHangHocLuc_Load_List")
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Loads sp_svXepHangNamDaoTao_Load_List with no filter. This class keeps no reference to the
    ''' returned table, so later calls through this class do not see a caller's edits to it.
    ''' </summary>
    Public Function Load_XepHangNamDaoTao() As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Return UDB.SelectTableSP("sp_svXepHangNamDaoTao_Load_List")
            Else
                Return UDB.SelectTableSP("sp_svXepHangNamDaoTao_Load_List")
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' ID_sv is Long here, while other methods take Integer. SqlClient infers bigint from a Long
    ''' value, so the procedure parameter has to accept that type.
    ''' </summary>
    Public Function Get_KyTichLuy(ByVal ID_sv As Long) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                ' An Integer ID from the other methods widens to Long implicitly at the call, e.g.
                ' 1234 becomes 1234L, so callers need no cast. The parameter is still inferred as
                ' BigInt.
                mParam(0) = New SqlParameter("@ID_sv", ID_sv)
                ' The procedure name sp_svDanhSachNganh2_GetKy_List does not follow the method
                ' name, so find the procedure by this literal.
                Return UDB.SelectTableSP("sp_svDanhSachNganh2_GetKy_List", mParam)
            Else
                Dim mParam(0) As OracleParameter
                mParam(0) = New OracleParameter("@ID_sv", ID_sv)
                Return UDB.SelectTableSP("sp_svDanhSachNganh2_GetKy_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Loads the ranking table with no filter. Load_XepHangTotNghiepThangDiem10 reads a separate
    ''' procedure, so the two scales are kept in different tables.
    ''' </summary>
    Public Function Load_XepHangTotNghiep() As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Return UDB.SelectTableSP("sp_svXepHangTotNghiep_Load_List")
            Else
                Return UDB.SelectTableSP("sp_svXepHangTotNghiep_Load_List")
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_XepHangTotNghiepThangDiem10() As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Return UDB.SelectTableSP("sp_svXepHangTotNghiepThangDiem10_Load_List")
            Else
                Return UDB.SelectTableSP("sp_svXepHangTotNghiepThangDiem10_Load_List")
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Only ID_sv and ID_mon are sent. No ID_dv or term filter is applied from here.
    ''' </summary>
    Public Function Load_DiemSinhVienMonHoc(ByVal ID_sv As Integer,
                                            ByVal ID_mon As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(1) As SqlParameter
                mParam(0) = New SqlParameter("@ID_sv", ID_sv)
                mParam(1) = New SqlParameter("@ID_mon", ID_mon)
                ' The result spans whatever terms and attempts sp_svDiem_Load_SinhVienMonHoc
                ' returns for this pair. Callers wanting a single term must filter the rows
                ' themselves.
                Return UDB.SelectTableSP("sp_svDiem_Load_SinhVienMonHoc", mParam)
            Else
                Dim mParam(1) As OracleParameter
                mParam(0) = New OracleParameter(":ID_sv", ID_sv)
                mParam(1) = New OracleParameter(":ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svDiem_Load_SinhVienMonHoc", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' The return value is the first column of the first row that sp_svDiem_Insert selects, not a
    ''' row count, so the procedure has to end with a SELECT. If it returns no rows, Rows(0) throws
    ''' IndexOutOfRangeException. A DBNull in that cell fails the implicit conversion to Integer.
    ''' The child inserts below differ: they return whatever ExecuteSP returns.
    ''' </summary>
    Public Function Insert_Diem(ByVal obj As Diem) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Upper bound 5 gives six slots, all filled from obj. Each value's SQL type is
                ' inferred from the type of the Diem property read, not set here.
                Dim mParam(5) As SqlParameter
                mParam(0) = New SqlParameter("@ID_dv", obj.ID_dv)
                mParam(1) = New SqlParameter("@ID_sv", obj.ID_sv)
                mParam(2) = New SqlParameter("@ID_mon", obj.ID_mon)
                mParam(3) = New SqlParameter("@ID_dt", obj.ID_dt)
                mParam(4) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                mParam(5) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                ' Rows(0)(0) reads column 0 of row 0 as an Object, which VB converts to Integer on
                ' return. A Decimal 57 becomes 57, and a Decimal 57.5 becomes 58, because VB
                ' rounds halves to the even neighbour.
                Return UDB.SelectTableSP("sp_svDiem_Insert", mParam).Rows(0)(0)
            Else
                Dim mParam(5) As OracleParameter
                mParam(0) = New OracleParameter(":ID_dv", obj.ID_dv)
                mParam(1) = New OracleParameter(":ID_sv", obj.ID_sv)
                mParam(2) = New OracleParameter(":ID_mon", obj.ID_mon)
                mParam(3) = New OracleParameter(":ID_dt", obj.ID_dt)
                mParam(4) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                mParam(5) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiem_Insert", mParam).Rows(0)(0)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns a row count, not a flag or a key. Test it with &gt; 0, because more than one match
    ''' gives a count above 1. Only ID_mon, ID_sv and ID_dv are sent; the ID_dt, Hoc_ky and Nam_hoc
    ''' in obj are not part of the check.
    ''' </summary>
    Public Function CheckExist_DiemChuyenKy(ByVal obj As Diem) As Integer

        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                mParam(0) = New SqlParameter("@ID_mon", obj.ID_mon)
                mParam(1) = New SqlParameter("@ID_sv", obj.ID_sv)
                mParam(2) = New SqlParameter("@ID_dv", obj.ID_dv)
                Dim tableTemp As DataTable
                ' Rows.Count is what comes back, so the procedure has to select the matching rows
                ' themselves. A procedure selecting one COUNT(*) row would make this return 1 even
                ' when the count inside that row was 0.
                tableTemp = UDB.SelectTableSP("sp_svDiemChuyenKy_Check", mParam)
                Return tableTemp.Rows.Count
            Else
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter(":ID_mon", obj.ID_mon)
                mParam(1) = New OracleParameter(":ID_sv", obj.ID_sv)
                mParam(2) = New OracleParameter(":ID_dv", obj.ID_dv)
                Dim tableTemp As DataTable
                tableTemp = UDB.SelectTableSP("sp_svDiemChuyenKy_Check", mParam)
                Return tableTemp.Rows.Count
            End If
        Catch ex As Exception
            Throw (ex)
        End Try


    End Function
    ''' <summary>
    ''' Same rule as Insert_Diem: the result is Rows(0)(0), so sp_svDiemChuyenKy_Update must select
    ''' at least one row. An empty result throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Update_DiemChuyenKy(ByVal obj As Diem) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(5) As SqlParameter
                mParam(0) = New SqlParameter("@ID_dv", obj.ID_dv)
                mParam(1) = New SqlParameter("@ID_sv", obj.ID_sv)
                mParam(2) = New SqlParameter("@ID_mon", obj.ID_mon)
                mParam(3) = New SqlParameter("@ID_dt", obj.ID_dt)
                mParam(4) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                mParam(5) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                ' This reads the first selected cell, whereas Update_Diem returns UDB.ExecuteSP's
                ' result, so switching to ExecuteSP would change what callers receive. The six
                ' values match Insert_Diem's array index for index.
                Return UDB.SelectTableSP("sp_svDiemChuyenKy_Update", mParam).Rows(0)(0)
            Else
                Dim mParam(5) As OracleParameter
                mParam(0) = New OracleParameter(":ID_dv", obj.ID_dv)
                mParam(1) = New OracleParameter(":ID_sv", obj.ID_sv)
                mParam(2) = New OracleParameter(":ID_mon", obj.ID_mon)
                mParam(3) = New OracleParameter(":ID_dt", obj.ID_dt)
                mParam(4) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                mParam(5) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                Return UDB.SelectTableSP("sp_svDiemChuyenKy_Update", mParam).Rows(0)(0)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the ID_diem of the first row matching ID_dv, ID_sv, ID_mon and ID_dt, or 0 when
    ''' nothing matches. Callers use 0 to mean "not found", so 0 can never serve as a real ID_diem.
    ''' If several rows match, only the first is read.
    ''' </summary>
    Public Function CheckExist_svDiem(ByVal ID_dv As String, ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_dt As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim tableTemp As DataTable
                Dim mParam(3) As SqlParameter
                mParam(0) = New SqlParameter("@ID_dv", ID_dv)
                mParam(1) = New SqlParameter("@ID_sv", ID_sv)
                mParam(2) = New SqlParameter("@ID_mon", ID_mon)
                mParam(3) = New SqlParameter("@ID_dt", ID_dt)
                ' ID_dt is sent as an Integer here, whereas the summary loads send @ID_dt as text.
                ' The same name therefore carries Int to this procedure and NVarChar to those.
                tableTemp = UDB.SelectTableSP("sp_svDiem_CheckExist", mParam)
                If tableTemp.Rows.Count > 0 Then
                    ' The value leaves as text and VB converts it back to Integer on return. A
                    ' non-numeric value throws InvalidCastException, and a number outside Integer
                    ' range throws OverflowException. A DBNull ID_diem cannot be converted and
                    ' throws as well.
                    Return tableTemp.Rows(0)("ID_diem").ToString
                Else
                    Return 0
                End If
            Else
                Dim tableTemp As DataTable
                Dim mParam(3) As OracleParameter
                mParam(0) = New OracleParameter(":ID_dv", ID_dv)
                mParam(1) = New OracleParameter(":ID_sv", ID_sv)
                mParam(2) = New OracleParameter(":ID_mon", ID_mon)
                mParam(3) = New OracleParameter(":ID_dt", ID_dt)
                tableTemp = UDB.SelectTableSP("sp_svDiem_CheckExist", mParam)
                If tableTemp.Rows.Count > 0 Then
                    ' The Oracle branch returns the cell Object directly and lets VB convert it,
                    ' with no ToString step. Both routes give the same result: a Decimal 12 gives
                    ' 12, and a Decimal 12.5 gives 12, since each conversion rounds halves to
                    ' even.
                    Return tableTemp.Rows(0)("ID_diem")
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' ID_diem comes from the argument. The identifying values ID_dv, ID_sv, ID_mon and ID_dt are
    ''' all resent from obj alongside it.
    ''' </summary>
    Public Function Update_Diem(ByVal obj As Diem, ByVal ID_diem As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(6) As SqlParameter
                ' ID_diem takes index 0, ahead of the six values that mirror Insert_Diem's array,
                ' which is why the upper bound here is 6 rather than 5.
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@ID_dv", obj.ID_dv)
                mParam(2) = New SqlParameter("@ID_sv", obj.ID_sv)
                mParam(3) = New SqlParameter("@ID_mon", obj.ID_mon)
                mParam(4) = New SqlParameter("@ID_dt", obj.ID_dt)
                mParam(5) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                mParam(6) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                ' Whatever UDB.ExecuteSP returns is passed straight through without a check.
                ' Telling a matched update from an unmatched one depends on what ExecuteSP
                ' reports.
                Return UDB.ExecuteSP("sp_svDiem_Update", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":ID_dv", obj.ID_dv)
                mParam(2) = New OracleParameter(":ID_sv", obj.ID_sv)
                mParam(3) = New OracleParameter(":ID_mon", obj.ID_mon)
                mParam(4) = New OracleParameter(":ID_dt", obj.ID_dt)
                mParam(5) = New OracleParameter(":Hoc_ky", obj.Hoc_ky)
                mParam(6) = New OracleParameter(":Nam_hoc", obj.Nam_hoc)
                Return UDB.ExecuteSP("sp_svDiem_Update", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Acts on every record of one ID_dt and ID_mon pair at once, not on one student. Callers pass
    ''' ID_dt before ID_mon. Both are Integer, so swapping them still compiles and silently targets
    ''' a different set.
    ''' </summary>
    Public Function Update_DiemLocked(ByVal ID_dt As Integer,
                                      ByVal ID_mon As Integer,
                                      ByVal Locked As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                ' The array puts ID_mon before ID_dt, the reverse of the signature. Each value is
                ' paired with its own name, so the reversal does not swap the values sent.
                mParam(0) = New SqlParameter("@ID_mon", ID_mon)
                mParam(1) = New SqlParameter("@ID_dt", ID_dt)
                ' Locked is an Integer passed through unchecked, so any value, not only 0 or 1,
                ' reaches the procedure.
                mParam(2) = New SqlParameter("@Locked", Locked)
                Return UDB.ExecuteSP("sp_svDiemLocked_Update", mParam)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Only ID_diem is sent. What happens to the exam, component, practical and attendance rows
    ''' under that ID_diem is decided by sp_svDiem_Delete.
    ''' </summary>
    Public Function Delete_Diem(ByVal ID_diem As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                ' Only the key is sent, and UDB.ExecuteSP's result comes back as-is. Nothing here
                ' confirms that a record with that ID_diem existed beforehand.
                Return UDB.ExecuteSP("sp_svDiem_Delete", mParam)
            Else
                Dim mParam(0) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                Return UDB.ExecuteSP("sp_svDiem_Delete", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Needs an ID_diem that already exists as a parent record, for example one from Insert_Diem or
    ''' CheckExist_svDiem. Lan_thi is taken from obj here, but in Update_DiemThi it comes from an
    ''' argument. Hash_code is forwarded exactly as the caller computed it; nothing here builds or
    ''' checks it.
    ''' </summary>
    Public Function Insert_DiemThi(ByVal ID_diem As Integer, ByVal obj As DiemThi) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Upper bound 10 gives eleven slots: ID_diem from the argument and ten fields of
                ' obj, Lan_thi included.
                Dim mParam(10) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Lan_thi", obj.Lan_thi)
                mParam(2) = New SqlParameter("@Diem_thi", obj.Diem_thi)
                mParam(3) = New SqlParameter("@Diem_chu", obj.Diem_chu)
                mParam(4) = New SqlParameter("@Hash_code", obj.Hash_code)
                mParam(5) = New SqlParameter("@Locked", obj.Locked)
                mParam(6) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                ' TBCMH is forwarded as obj holds it. Nothing here derives it from Diem_thi or
                ' Diem_chu, so keeping the three consistent is the caller's job.
                mParam(7) = New SqlParameter("@TBCMH", obj.TBCMH)
                mParam(8) = New SqlParameter("@Hoc_ky_thi", obj.Hoc_ky_thi)
                mParam(9) = New SqlParameter("@Nam_hoc_thi", obj.Nam_hoc_thi)
                ' UserName is read from obj, so it must be set before the call. If it is Nothing,
                ' the parameter value is null, and SqlClient leaves that parameter out of the
                ' call.
                mParam(10) = New SqlParameter("@UserName", obj.UserName)

                Return UDB.ExecuteSP("sp_svDiemThi_Insert", mParam)
            Else
                Dim mParam(7) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Lan_thi", obj.Lan_thi)
                mParam(2) = New OracleParameter(":Diem_thi", obj.Diem_thi)
                mParam(3) = New OracleParameter(":Diem_chu", obj.Diem_chu)
                mParam(4) = New OracleParameter(":Hash_code", obj.Hash_code)
                mParam(5) = New OracleParameter(":Locked", obj.Locked)
                mParam(6) = New OracleParameter(":Ghi_chu", obj.Ghi_chu)
                mParam(7) = New OracleParameter(":TBCMH", obj.TBCMH)

                Return UDB.ExecuteSP("sp_svDiemThi_Insert", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

    End Function

    ''' <summary>
    ''' ID_diem and Lan_thi come from the arguments, and obj.Lan_thi is never read. The row
    ''' addressed is the one the arguments name, even if obj carries another Lan_thi. Every other
    ''' value sent comes from obj, Locked and Hash_code included. A caller changing only the score
    ''' must still fill those from the current row.
    ''' </summary>
    Public Function Update_DiemThi(ByVal obj As DiemThi, ByVal ID_diem As Integer, ByVal Lan_thi As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(10) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                ' Index 1 takes the Lan_thi argument, in the slot Insert_DiemThi fills from
                ' obj.Lan_thi. Every other index matches Insert_DiemThi's array exactly.
                mParam(1) = New SqlParameter("@Lan_thi", Lan_thi)
                mParam(2) = New SqlParameter("@Diem_thi", obj.Diem_thi)
                mParam(3) = New SqlParameter("@Diem_chu", obj.Diem_chu)
                mParam(4) = New SqlParameter("@Hash_code", obj.Hash_code)
                mParam(5) = New SqlParameter("@Locked", obj.Locked)
                mParam(6) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                mParam(7) = New SqlParameter("@TBCMH", obj.TBCMH)
                ' Hoc_ky_thi and Nam_hoc_thi come from obj, while Delete_DiemThi and
                ' CheckExist_DiemThi take the exam term and year as separate arguments. obj must
                ' therefore carry the same term and year the caller checked.
                mParam(8) = New SqlParameter("@Hoc_ky_thi", obj.Hoc_ky_thi)
                mParam(9) = New SqlParameter("@Nam_hoc_thi", obj.Nam_hoc_thi)
                mParam(10) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemThi_Update", mParam)
            Else
                Dim mParam(7) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Lan_thi", Lan_thi)
                mParam(2) = New OracleParameter(":Diem_thi", obj.Diem_thi)
                mParam(3) = New OracleParameter(":Diem_chu", obj.Diem_chu)
                mParam(4) = New OracleParameter(":Hash_code", obj.Hash_code)
                mParam(5) = New OracleParameter(":Locked", obj.Locked)
                mParam(6) = New OracleParameter(":Ghi_chu", obj.Ghi_chu)
                mParam(7) = New OracleParameter(":TBCMH", obj.TBCMH)
                Return UDB.ExecuteSP("sp_svDiemThi_Update", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Takes ID_diem from an existing parent record. The Lan_thi_thuc_hanh, term and year in obj
    ''' form the key that CheckExist_DiemThucHanh and Delete_DiemThucHanh use.
    ''' </summary>
    Public Function Insert_DiemThucHanh(ByVal ID_diem As Integer, ByVal obj As DiemThucHanh) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Upper bound 7 gives eight slots: ID_diem from the argument and seven fields of
                ' obj.
                Dim mParam(7) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Lan_thi_thuc_hanh", obj.Lan_thi_thuc_hanh)
                mParam(2) = New SqlParameter("@Diem_thuc_hanh", obj.Diem_thuc_hanh)
                mParam(3) = New SqlParameter("@Locked", obj.Locked)
                mParam(4) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                mParam(5) = New SqlParameter("@Hoc_ky_thuc_hanh", obj.Hoc_ky_thuc_hanh)
                mParam(6) = New SqlParameter("@Nam_hoc_thuc_hanh", obj.Nam_hoc_thuc_hanh)
                ' UserName is read from obj along with the row data, as in Insert_DiemThi. Nothing
                ' here fills it in.
                mParam(7) = New SqlParameter("@UserName", obj.UserName)

                ' If this runs twice for the same ID_diem, attempt, term and year, the procedure
                ' decides whether to accept or refuse the second row. CheckExist_DiemThucHanh lets
                ' the caller find out beforehand.
                Return UDB.ExecuteSP("sp_svDiemThucHanh_Insert", mParam)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Lan_thi_thuc_hanh comes from the argument, and obj.Lan_thi_thuc_hanh is not read. obj.Locked
    ''' is sent too, so an update also writes whatever lock value obj holds.
    ''' </summary>
    Public Function Update_DiemThucHanh(ByVal obj As DiemThucHanh,
                                        ByVal ID_diem As Integer,
                                        ByVal Lan_thi_thuc_hanh As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(7) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                ' Index 1 takes the argument, in the slot Insert_DiemThucHanh fills from obj. The
                ' remaining six indexes match Insert_DiemThucHanh's array one for one.
                mParam(1) = New SqlParameter("@Lan_thi_thuc_hanh", Lan_thi_thuc_hanh)
                mParam(2) = New SqlParameter("@Diem_thuc_hanh", obj.Diem_thuc_hanh)
                mParam(3) = New SqlParameter("@Locked", obj.Locked)
                mParam(4) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                ' The practical term and year are read from obj, while Delete_DiemThucHanh and
                ' CheckExist_DiemThucHanh take them as arguments. obj must hold the values that
                ' were checked.
                mParam(5) = New SqlParameter("@Hoc_ky_thuc_hanh", obj.Hoc_ky_thuc_hanh)
                mParam(6) = New SqlParameter("@Nam_hoc_thuc_hanh", obj.Nam_hoc_thuc_hanh)
                mParam(7) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemThucHanh_Update", mParam)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Sets Locked for one Lan_thi of one ID_diem within a given Hoc_ky and Nam_hoc. The Locked
    ''' value decides the resulting state.
    ''' </summary>
    Public Function Update_DiemThiLock(ByVal ID_diem As Integer, ByVal Locked As Integer, ByVal Lan_thi As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Five values are sent, with Lan_thi placed before Locked even though the
                ' signature lists Locked first. LockDiem and UnLockDiem send only the first three
                ' of these names to the same procedure, without @Hoc_ky and @Nam_hoc.
                Dim mParam(4) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Lan_thi", Lan_thi)
                mParam(2) = New SqlParameter("@Locked", Locked)
                ' The term and year go as plain @Hoc_ky and @Nam_hoc, not the @Hoc_ky_thi and
                ' @Nam_hoc_thi names that Delete_DiemThi uses for the exam term.
                mParam(3) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.ExecuteSP("sp_svDiemThiLock_Update", mParam)
            Else
                Dim mParam(4) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Lan_thi", Lan_thi)
                mParam(2) = New OracleParameter(":Locked", Locked)
                mParam(3) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(4) = New OracleParameter(":Nam_hoc", Nam_hoc)
                Return UDB.ExecuteSP("sp_svDiemThiLock_Update", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Update_DiemThucHanhLock(ByVal ID_diem As Integer, ByVal Locked As Integer, ByVal Lan_thi As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Lan_thi_thuc_hanh", Lan_thi)
                mParam(2) = New SqlParameter("@Locked", Locked)
                Return UDB.ExecuteSP("sp_svDiemThucHanhLock_Update", mParam)
            Else
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Lan_thi_thuc_hanh", Lan_thi)
                mParam(2) = New OracleParameter(":Locked", Locked)
                Return UDB.ExecuteSP("sp_svDiemThucHanhLock_Update", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function LockDiem(ByVal ID_diem As Integer, ByVal Locked As Integer, ByVal Lan_thi As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Lan_thi", Lan_thi)
                mParam(2) = New SqlParameter("@Locked", Locked)
                Return UDB.ExecuteSP("sp_svDiemThiLock_Update", mParam)
            Else
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Lan_thi", Lan_thi)
                mParam(2) = New OracleParameter(":Locked", Locked)
                Return UDB.ExecuteSP("sp_svDiemThiLock_Update", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Addresses the score by ID_sv, ID_mon and Lan_thi instead of ID_diem. It calls
    ''' sp_svDiemLock_Update, not the sp_svDiemThiLock_Update used by LockDiem. Lan_thi and Locked
    ''' are both Integer and sit next to each other, so swapping them compiles without warning.
    ''' </summary>
    Public Function Lock_UnLock_Diem(ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal Lan_thi As Integer, ByVal Locked As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(3) As SqlParameter
                ' The score is found by ID_sv and ID_mon, so no ID_diem lookup through
                ' CheckExist_svDiem is needed first. No ID_dv or term is sent, so the procedure
                ' alone decides how many records that pair covers.
                mParam(0) = New SqlParameter("@ID_sv", ID_sv)
                mParam(1) = New SqlParameter("@ID_mon", ID_mon)
                mParam(2) = New SqlParameter("@Lan_thi", Lan_thi)
                mParam(3) = New SqlParameter("@Locked", Locked)
                Return UDB.ExecuteSP("sp_svDiemLock_Update", mParam)
            Else
                Dim mParam(3) As OracleParameter
                mParam(0) = New OracleParameter(":ID_sv", ID_sv)
                mParam(1) = New OracleParameter(":ID_mon", ID_mon)
                mParam(2) = New OracleParameter(":Lan_thi", Lan_thi)
                mParam(3) = New OracleParameter(":Locked", Locked)
                Return UDB.ExecuteSP("sp_svDiemLock_Update", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same body as LockDiem. The state written comes from Locked, so the method name does not
    ''' guarantee an unlock. Any change to the parameters of sp_svDiemThiLock_Update has to be made
    ''' here, in LockDiem and in Update_DiemThiLock together.
    ''' </summary>
    Public Function UnLockDiem(ByVal ID_diem As Integer, ByVal Locked As Integer, ByVal Lan_thi As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Lan_thi", Lan_thi)
                mParam(2) = New SqlParameter("@Locked", Locked)
                Return UDB.ExecuteSP("sp_svDiemThiLock_Update", mParam)
            Else
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Lan_thi", Lan_thi)
                mParam(2) = New OracleParameter(":Locked", Locked)
                Return UDB.ExecuteSP("sp_svDiemThiLock_Update", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Removes one Lan_thi in one exam term and year, not the whole ID_diem; Delete_Diem removes
    ''' the parent record. UserName is passed to the procedure along with the key.
    ''' </summary>
    Public Function Delete_DiemThi(ByVal ID_diem As Integer, ByVal Hoc_ky_thi As Integer, ByVal Nam_hoc_thi As String, ByVal Lan_thi As Integer, ByVal UserName As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(4) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Hoc_ky_thi", Hoc_ky_thi)
                ' The exam term goes under the _thi-suffixed names, matching CheckExist_DiemThi
                ' apart from its capital T in @Hoc_ky_Thi. The term and year a caller checked can
                ' therefore be passed straight through.
                mParam(2) = New SqlParameter("@Nam_hoc_thi", Nam_hoc_thi)
                mParam(3) = New SqlParameter("@Lan_thi", Lan_thi)
                mParam(4) = New SqlParameter("@UserName", UserName)

                Return UDB.ExecuteSP("sp_svDiemThi_Delete", mParam)
            Else
                Dim mParam(3) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Hoc_ky_thi", Hoc_ky_thi)
                mParam(2) = New OracleParameter(":Nam_hoc_thi", Nam_hoc_thi)
                mParam(3) = New OracleParameter(":Lan_thi", Lan_thi)

                Return UDB.ExecuteSP("sp_svDiemThi_Delete", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Removes one Lan_thi_thuc_hanh in one term and year for the ID_diem. The acting UserName is
    ''' sent with the key.
    ''' </summary>
    Public Function Delete_DiemThucHanh(ByVal ID_diem As Integer,
                                        ByVal Hoc_ky_thuc_hanh As Integer,
                                        ByVal Nam_hoc_thuc_hanh As String,
                                        ByVal Lan_thi_thuc_hanh As Integer,
                                        ByVal UserName As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(4) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                ' Term and year use the _thuc_hanh names that Insert_DiemThucHanh fills from obj.
                ' The values passed here should equal those stored at insert time.
                mParam(1) = New SqlParameter("@Hoc_ky_thuc_hanh", Hoc_ky_thuc_hanh)
                mParam(2) = New SqlParameter("@Nam_hoc_thuc_hanh", Nam_hoc_thuc_hanh)
                mParam(3) = New SqlParameter("@Lan_thi_thuc_hanh", Lan_thi_thuc_hanh)
                mParam(4) = New SqlParameter("@UserName", UserName)
                Return UDB.ExecuteSP("sp_svDiemThucHanh_Delete", mParam)
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns how many rows match one Lan_thi of one ID_diem in the given exam term and year. Test
    ''' it with &gt; 0 rather than = 1.
    ''' </summary>
    Public Function CheckExist_DiemThi(ByVal ID_diem As Integer,
                                       ByVal Lan_thi As Integer,
                                       ByVal Hoc_ky_Thi As Integer,
                                       ByVal Nam_hoc_thi As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim tableTemp As DataTable
                Dim mParam(3) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Lan_thi", Lan_thi)
                ' @Hoc_ky_Thi has a capital T here, while Delete_DiemThi sends @Hoc_ky_thi. Keep
                ' each spelling as its procedure declares it.
                mParam(2) = New SqlParameter("@Hoc_ky_Thi", Hoc_ky_Thi)
                mParam(3) = New SqlParameter("@Nam_hoc_thi", Nam_hoc_thi)
                tableTemp = UDB.SelectTableSP("sp_svDiemThi_CheckExist", mParam)
                ' The count is Rows.Count, so the procedure must select the matching rows
                ' themselves. A single summary row would make every check look like a match.
                Return tableTemp.Rows.Count
            Else
                Dim tableTemp As DataTable
                Dim mParam(3) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Lan_thi", Lan_thi)
                mParam(2) = New OracleParameter(":Hoc_ky_Thi", Hoc_ky_Thi)
                mParam(3) = New OracleParameter(":Nam_hoc_thi", Nam_hoc_thi)
                tableTemp = UDB.SelectTableSP("sp_svDiemThi_CheckExist", mParam)
                Return tableTemp.Rows.Count
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns a row count for one Lan_thi_thuc_hanh of one ID_diem in the given term and year.
    ''' Test it with &gt; 0.
    ''' </summary>
    Public Function CheckExist_DiemThucHanh(ByVal ID_diem As Integer,
                                             ByVal Lan_thi_thuc_hanh As Integer,
                                             ByVal Hoc_ky_Thuc_hanh As Integer,
                                             ByVal Nam_hoc_thuc_hanh As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim tableTemp As DataTable
                Dim mParam(3) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Lan_thi_thuc_hanh", Lan_thi_thuc_hanh)
                ' @Hoc_ky_Thuc_hanh also has a capital T. Each name string must match the
                ' procedure's declaration, not the argument name.
                mParam(2) = New SqlParameter("@Hoc_ky_Thuc_hanh", Hoc_ky_Thuc_hanh)
                mParam(3) = New SqlParameter("@Nam_hoc_thuc_hanh", Nam_hoc_thuc_hanh)
                tableTemp = UDB.SelectTableSP("sp_svDiemThucHanh_CheckExist", mParam)
                Return tableTemp.Rows.Count
            Else

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function CheckExist_DiemThanhPhan(ByVal ID_diem As Integer,
                                       ByVal ID_thanh_phan As Integer,
                                       ByVal Hoc_ky As Integer,
                                       ByVal Nam_hoc As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim tableTemp As DataTable
                Dim mParam(3) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                mParam(2) = New SqlParameter("@Hoc_ky_TP", Hoc_ky)
                mParam(3) = New SqlParameter("@Nam_hoc_TP", Nam_hoc)
                tableTemp = UDB.SelectTableSP("sp_svDiemThanhPhan_CheckExist", mParam)
                Return tableTemp.Rows.Count
            Else
                Dim tableTemp As DataTable
                Dim mParam(1) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":ID_thanh_phan", ID_thanh_phan)
                tableTemp = UDB.SelectTableSP("sp_svDiemThanhPhan_CheckExist", mParam)
                Return tableTemp.Rows.Count
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other CheckExist methods, this collapses the count to 1 or 0. Callers can compare
    ''' with 1 no matter how many component rows the ID_diem has.
    ''' </summary>
    Public Function CheckExist_DiemThanhPhanID_diem(ByVal ID_diem As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim tableTemp As DataTable
                Dim mParam(0) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                tableTemp = UDB.SelectTableSP("sp_svDiemThanhPhanID_diem_CheckExist", mParam)
                ' Example: an ID_diem with three component rows gives Rows.Count 3, which is
                ' returned as 1. One with none gives 0.
                If tableTemp.Rows.Count > 0 Then
                    Return 1
                Else
                    Return 0
                End If
            Else

                Dim tableTemp As DataTable
                Dim mParam(0) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                tableTemp = UDB.SelectTableSP("sp_svDiemThanhPhanID_diem_CheckExist", mParam)
                If tableTemp.Rows.Count > 0 Then
                    Return 1
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Insert_DiemThanhPhan(ByVal ID_diem As Integer, ByVal obj As DiemThanhPhan) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(11) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@ID_thanh_phan", obj.ID_thanh_phan)
                mParam(2) = New SqlParameter("@Diem", obj.Diem)
                mParam(3) = New SqlParameter("@Ly_do", obj.Ly_do)
                mParam(4) = New SqlParameter("@Ty_le", obj.Ty_le)
                mParam(5) = New SqlParameter("@Hash_code", obj.Hash_code)
                mParam(6) = New SqlParameter("@Locked_tp", obj.Locked)
                mParam(7) = New SqlParameter("@Hoc_ky_TP", obj.Hoc_ky_TP)
                mParam(8) = New SqlParameter("@Nam_hoc_TP", obj.Nam_hoc_TP)
                mParam(9) = New SqlParameter("@Nhom_thanh_phan", obj.Nhom_thanh_phan)
                mParam(10) = New SqlParameter("@Ty_le_nhom", obj.Ty_le_nhom)
                mParam(11) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Insert", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":ID_thanh_phan", obj.ID_thanh_phan)
                mParam(2) = New OracleParameter(":Diem", obj.Diem)
                mParam(3) = New OracleParameter(":Ly_do", obj.Ly_do)
                mParam(4) = New OracleParameter(":Ty_le", obj.Ty_le)
                mParam(5) = New OracleParameter(":Hash_code", obj.Hash_code)
                mParam(6) = New OracleParameter(":Locked_tp", obj.Locked)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Insert", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Update_DiemThanhPhan(ByVal obj As DiemThanhPhan, ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(11) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                mParam(2) = New SqlParameter("@Diem", obj.Diem)
                mParam(3) = New SqlParameter("@Ly_do", obj.Ly_do)
                mParam(4) = New SqlParameter("@Ty_le", obj.Ty_le)
                mParam(5) = New SqlParameter("@Hash_code", obj.Hash_code)
                mParam(6) = New SqlParameter("@Locked_tp", obj.Locked)
                mParam(7) = New SqlParameter("@Hoc_ky_TP", obj.Hoc_ky_TP)
                mParam(8) = New SqlParameter("@Nam_hoc_TP", obj.Nam_hoc_TP)
                mParam(9) = New SqlParameter("@Nhom_thanh_phan", obj.Nhom_thanh_phan)
                mParam(10) = New SqlParameter("@Ty_le_nhom", obj.Ty_le_nhom)
                mParam(11) = New SqlParameter("@UserName", obj.UserName)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Update", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":ID_thanh_phan", ID_thanh_phan)
                mParam(2) = New OracleParameter(":Diem", obj.Diem)
                mParam(3) = New OracleParameter(":Ly_do", obj.Ly_do)
                mParam(4) = New OracleParameter(":Ty_le", obj.Ty_le)
                mParam(5) = New OracleParameter(":Hash_code", obj.Hash_code)
                mParam(6) = New OracleParameter(":Locked_tp", obj.Locked)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Update", mParam)
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Sets Locked for the components of one ID_diem in one term and year. The Locked value decides
    ''' the state.
    ''' </summary>
    Public Function Update_DiemThanhPhanLock(ByVal ID_diem As Integer, ByVal Locked As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(3) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Locked", Locked)
                ' Term and year go as @Hoc_ky and @Nam_hoc here, while the component insert and
                ' check use @Hoc_ky_TP and @Nam_hoc_TP. No ID_thanh_phan is sent, so one call
                ' covers every component the procedure matches for that ID_diem and term.
                mParam(2) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(3) = New SqlParameter("@Nam_hoc", Nam_hoc)
                Return UDB.ExecuteSP("sp_svDiemThanhPhanLock_Update", mParam)
            Else
                Dim mParam(3) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Locked", Locked)
                mParam(2) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(3) = New OracleParameter(":Nam_hoc", Nam_hoc)
                Return UDB.ExecuteSP("sp_svDiemThanhPhanLock_Update", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Removes one ID_thanh_phan of an ID_diem for the given component term.
    ''' Delete_DiemThanhPhanBangDiem takes the same values but calls a different procedure.
    ''' </summary>
    Public Function Delete_DiemThanhPhan(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Hoc_ky_TP As Integer, ByVal Nam_hoc_TP As String, ByVal UserName As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(4) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                mParam(2) = New SqlParameter("@Hoc_ky_TP", Hoc_ky_TP)
                mParam(3) = New SqlParameter("@Nam_hoc_TP", Nam_hoc_TP)
                ' UserName is the last value. The key is ID_diem, ID_thanh_phan and the component
                ' term and year, the same four values CheckExist_DiemThanhPhan sends.
                mParam(4) = New SqlParameter("@UserName", UserName)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Delete", mParam)
            Else
                Dim mParam(1) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":ID_thanh_phan", ID_thanh_phan)
                Return UDB.ExecuteSP("sp_svDiemThanhPhan_Delete", mParam)
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same arguments as Delete_DiemThanhPhan but calls sp_svDiemThanhPhanBangDiem_Delete. The two
    ''' are not interchangeable; choose by the procedure whose effect is wanted.
    ''' </summary>
    Public Function Delete_DiemThanhPhanBangDiem(ByVal ID_diem As Integer, ByVal ID_thanh_phan As Integer, ByVal Hoc_ky_TP As Integer, ByVal Nam_hoc_TP As String, ByVal UserName As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(4) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                mParam(2) = New SqlParameter("@Hoc_ky_TP", Hoc_ky_TP)
                mParam(3) = New SqlParameter("@Nam_hoc_TP", Nam_hoc_TP)
                mParam(4) = New SqlParameter("@UserName", UserName)
                ' The array is identical to Delete_DiemThanhPhan's and only the procedure literal
                ' differs, so check the literal before copying either method.
                Return UDB.ExecuteSP("sp_svDiemThanhPhanBangDiem_Delete", mParam)
            Else
                Dim mParam(1) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":ID_thanh_phan", ID_thanh_phan)
                Return UDB.ExecuteSP("sp_svDiemThanhPhanBangDiem_Delete", mParam)
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Attendance rows hang off ID_diem and are told apart by Hoc_ky_dd and Nam_hoc_dd. Inserting a
    ''' second row with the same three values is left to the procedure to accept or refuse. Use
    ''' CheckExist_DiemDanh first to choose between insert and update.
    ''' </summary>
    Public Function Insert_DiemDanh(ByVal ID_diem As Integer, ByVal obj As DiemDanh) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' Upper bound 8 gives nine slots: ID_diem and eight fields of obj, ending with
                ' Khong_thi_lan at index 8.
                Dim mParam(8) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Hoc_ky_dd", obj.Hoc_ky_dd)
                mParam(2) = New SqlParameter("@Nam_hoc_dd", obj.Nam_hoc_dd)
                mParam(3) = New SqlParameter("@So_tiet_nghi", obj.So_tiet_nghi)
                mParam(4) = New SqlParameter("@Hash_code", obj.Hash_code)
                mParam(5) = New SqlParameter("@Locked_dd", obj.Locked_dd)
                mParam(6) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                mParam(7) = New SqlParameter("@Thieu_bai_thuc_hanh", obj.Thieu_bai_thuc_hanh)
                mParam(8) = New SqlParameter("@Khong_thi_lan", obj.Khong_thi_lan)
                ' Hoc_ky_dd and Nam_hoc_dd come from obj here, while Update_DiemDanh takes them as
                ' arguments. A caller going from the check to this insert must put the checked
                ' values into obj.
                Return UDB.ExecuteSP("sp_svDiemDanh_Insert", mParam)
            Else
                Dim mParam(7) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Hoc_ky_dd", obj.Hoc_ky_dd)
                mParam(2) = New OracleParameter(":Nam_hoc_dd", obj.Nam_hoc_dd)
                mParam(3) = New OracleParameter(":So_tiet_nghi", obj.So_tiet_nghi)
                mParam(4) = New OracleParameter(":Hash_code", obj.Hash_code)
                mParam(5) = New OracleParameter(":Locked_dd", obj.Locked_dd)
                mParam(6) = New OracleParameter(":Ghi_chu", obj.Ghi_chu)
                mParam(7) = New OracleParameter(":Thieu_bai_thuc_hanh", obj.Thieu_bai_thuc_hanh)
                Return UDB.ExecuteSP("sp_svDiemDanh_Insert", mParam)
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Hoc_ky_dd and Nam_hoc_dd come from the arguments and identify the attendance row.
    ''' obj.Hoc_ky_dd and obj.Nam_hoc_dd are not read. The remaining values come from obj.
    ''' </summary>
    Public Function Update_DiemDanh(ByVal obj As DiemDanh, ByVal ID_diem As Integer, ByVal Hoc_ky_dd As Integer, ByVal Nam_hoc_dd As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(8) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Hoc_ky_dd", Hoc_ky_dd)
                mParam(2) = New SqlParameter("@Nam_hoc_dd", Nam_hoc_dd)
                mParam(3) = New SqlParameter("@So_tiet_nghi", obj.So_tiet_nghi)
                ' Hash_code and Locked_dd are sent from obj like the other fields, so the
                ' procedure receives whatever hash and lock value obj holds. Copy them from the
                ' current row when only So_tiet_nghi should change.
                mParam(4) = New SqlParameter("@Hash_code", obj.Hash_code)
                mParam(5) = New SqlParameter("@Locked_dd", obj.Locked_dd)
                mParam(6) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
                mParam(7) = New SqlParameter("@Thieu_bai_thuc_hanh", obj.Thieu_bai_thuc_hanh)
                mParam(8) = New SqlParameter("@Khong_thi_lan", obj.Khong_thi_lan)
                Return UDB.ExecuteSP("sp_svDiemDanh_Update", mParam)
            Else
                Dim mParam(7) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Hoc_ky_dd", Hoc_ky_dd)
                mParam(2) = New OracleParameter(":Nam_hoc_dd", Nam_hoc_dd)
                mParam(3) = New OracleParameter(":So_tiet_nghi", obj.So_tiet_nghi)
                mParam(4) = New OracleParameter(":Hash_code", obj.Hash_code)
                mParam(5) = New OracleParameter(":Locked_dd", obj.Locked_dd)
                mParam(6) = New OracleParameter(":Ghi_chu", obj.Ghi_chu)
                mParam(7) = New OracleParameter(":Thieu_bai_thuc_hanh", obj.Thieu_bai_thuc_hanh)
                Return UDB.ExecuteSP("sp_svDiemDanh_Update", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Deletes by the same ID_diem, Hoc_ky_dd and Nam_hoc_dd key that CheckExist_DiemDanh tests.
    ''' </summary>
    Public Function Delete_DiemDanh(ByVal ID_diem As Integer, ByVal Hoc_ky_dd As Integer, ByVal Nam_hoc_dd As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Hoc_ky_dd", Hoc_ky_dd)
                mParam(2) = New SqlParameter("@Nam_hoc_dd", Nam_hoc_dd)
                ' No UserName is sent here, unlike Delete_DiemThi and Delete_DiemThucHanh, so this
                ' procedure receives no acting user from this class.
                Return UDB.ExecuteSP("sp_svDiemDanh_Delete", mParam)
            Else
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Hoc_ky_dd", Hoc_ky_dd)
                mParam(2) = New OracleParameter(":Nam_hoc_dd", Nam_hoc_dd)
                Return UDB.ExecuteSP("sp_svDiemDanh_Delete", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Attendance is keyed by ID_diem plus Hoc_ky_dd and Nam_hoc_dd, the same three values that
    ''' Delete_DiemDanh and Update_DiemDanh use. Returns a row count.
    ''' </summary>
    Public Function CheckExist_DiemDanh(ByVal ID_diem As Integer, ByVal Hoc_ky_dd As Integer, ByVal Nam_hoc_dd As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim tableTemp As DataTable
                Dim mParam(2) As SqlParameter
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                mParam(1) = New SqlParameter("@Hoc_ky_dd", Hoc_ky_dd)
                mParam(2) = New SqlParameter("@Nam_hoc_dd", Nam_hoc_dd)
                tableTemp = UDB.SelectTableSP("sp_svDiemDanh_CheckExist", mParam)
                ' The raw count is returned, so a count of 2 still reads as present under > 0.
                Return tableTemp.Rows.Count
            Else
                Dim tableTemp As DataTable
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                mParam(1) = New OracleParameter(":Hoc_ky_dd", Hoc_ky_dd)
                mParam(2) = New OracleParameter(":Nam_hoc_dd", Nam_hoc_dd)
                tableTemp = UDB.SelectTableSP("sp_svDiemDanh_CheckExist", mParam)
                Return tableTemp.Rows.Count
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
#End Region
#Region "Import Excel"
    ''' <summary>
    ''' Looks up rows for one Ma_sv and one ID_mon for the Excel import. The signature takes ID_mon
    ''' then Ma_sv, but the array puts Ma_sv first. Under Option Strict Off, a swapped call still
    ''' compiles: a numeric Ma_sv such as "1001" converts silently to ID_mon 1001, while a
    ''' non-numeric one throws InvalidCastException.
    ''' </summary>
    Function getSinhVienInfor_DiemExcel(ByVal ID_mon As Integer, ByVal Ma_sv As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(1) As SqlParameter
                mParam(0) = New SqlParameter("@Ma_sv", Ma_sv)
                mParam(1) = New SqlParameter("@ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svGetSinhVienInfor", mParam)
            Else
                Dim mParam(1) As OracleParameter
                mParam(0) = New OracleParameter(":Ma_sv", Ma_sv)
                mParam(1) = New OracleParameter(":ID_mon", ID_mon)
                Return UDB.SelectTableSP("sp_svGetSinhVienInfor", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Narrows the Excel fetch to one ID_thanh_phan of one ID_sv and ID_mon within ID_dv.
    ''' </summary>
    Function getDiemThanhPhanSinhVien_DiemExcel(ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_thanh_phan As Integer, ByVal ID_dv As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(3) As SqlParameter
                mParam(0) = New SqlParameter("@ID_sv", ID_sv)
                mParam(1) = New SqlParameter("@ID_mon", ID_mon)
                ' ID_thanh_phan narrows the result to one component, so importing several
                ' components of the same ID_mon means one call per ID_thanh_phan.
                mParam(2) = New SqlParameter("@ID_thanh_phan", ID_thanh_phan)
                mParam(3) = New SqlParameter("@ID_dv", ID_dv)
                Return UDB.SelectTableSP("sp_svDiemThanhPhan_Excel_GetDiemSinhVien", mParam)
            Else
                Dim mParam(3) As OracleParameter
                mParam(0) = New OracleParameter(":ID_sv", ID_sv)
                mParam(1) = New OracleParameter(":ID_mon", ID_mon)
                mParam(2) = New OracleParameter(":ID_thanh_phan", ID_thanh_phan)
                mParam(3) = New OracleParameter(":ID_dv", ID_dv)
                Return UDB.SelectTableSP("sp_svDiemThanhPhan_Excel_GetDiemSinhVien", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Fetches the score record for one ID_sv and ID_mon within ID_dv. It uses the same three
    ''' values as Load_DiemThi but calls the Excel procedure.
    ''' </summary>
    Function getDiemSinhVien_DiemExcel(ByVal ID_sv As Integer, ByVal ID_mon As Integer, ByVal ID_dv As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(2) As SqlParameter
                mParam(0) = New SqlParameter("@ID_sv", ID_sv)
                mParam(1) = New SqlParameter("@ID_mon", ID_mon)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                ' ID_dv is the last argument and the last array entry and is sent as NVarChar,
                ' while ID_sv and ID_mon go as Int.
                Return UDB.SelectTableSP("sp_svDiem_Excel_GetDiemSinhVien", mParam)
            Else
                Dim mParam(2) As OracleParameter
                mParam(0) = New OracleParameter(":ID_sv", ID_sv)
                mParam(1) = New OracleParameter(":ID_mon", ID_mon)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                Return UDB.SelectTableSP("sp_svDiem_Excel_GetDiemSinhVien", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns ID_dt from the first row, or 0 when the lookup finds nothing, so 0 means "not
    ''' found". A DBNull ID_dt in the first row fails the conversion to Integer on return.
    ''' </summary>
    Function getID_DT2_DiemExcel(ByVal ID_mon As Integer, ByVal Ma_sv As String) As Integer
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim tableTemp As DataTable
                Dim mParam(1) As SqlParameter
                mParam(0) = New SqlParameter("@Ma_sv", Ma_sv)
                mParam(1) = New SqlParameter("@ID_mon", ID_mon)
                ' Takes the same Ma_sv and ID_mon pair as getSinhVienInfor_DiemExcel, with Ma_sv
                ' first in the array, but reads only the ID_dt column of the first row. Other rows
                ' and columns are ignored.
                tableTemp = UDB.SelectTableSP("sp_svGetID_DT2", mParam)
                If tableTemp.Rows.Count > 0 Then
                    ' The cell is converted to Integer on return. An Int64 12 or the text "12"
                    ' both give 12, while a value above 2147483647 throws OverflowException.
                    Return tableTemp.Rows(0)("ID_dt")
                Else
                    Return 0
                End If
            Else
                Dim tableTemp As DataTable
                Dim mParam(1) As OracleParameter
                mParam(0) = New OracleParameter(":Ma_sv", Ma_sv)
                mParam(1) = New OracleParameter(":ID_mon", ID_mon)
                tableTemp = UDB.SelectTableSP("sp_svGetID_DT2", mParam)
                If tableTemp.Rows.Count > 0 Then
                    Return tableTemp.Rows(0)("ID_dt")
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Returns True when the procedure returns at least one row for this ID_sv and Muc_xu_ly. The
    ''' columns of that row are never read, and an empty result means False.
    ''' </summary>
    Public Function CheckMucKyLuat_HaLoaiTotNghiep(ByVal ID_sv As Integer, ByVal Muc_xu_ly As Integer) As Boolean
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim tableTemp As DataTable
                Dim mParam(1) As SqlParameter
                mParam(0) = New SqlParameter("@ID_sv", ID_sv)
                mParam(1) = New SqlParameter("@Muc_xu_ly", Muc_xu_ly)
                ' ID_sv and Muc_xu_ly are both Integers placed in signature order. A call that
                ' swaps them compiles and checks a different pair.
                tableTemp = UDB.SelectTableSP("sp_svMucKyLuat_Check_HaLoaiTotNghiep", mParam)
                If tableTemp.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim tableTemp As DataTable
                Dim mParam(1) As OracleParameter
                mParam(0) = New OracleParameter(":ID_sv", ID_sv)
                mParam(1) = New OracleParameter(":Muc_xu_ly", Muc_xu_ly)
                tableTemp = UDB.SelectTableSP("sp_svMucKyLuat_Check_HaLoaiTotNghiep", mParam)
                If tableTemp.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' ID_dt is a String here and is sent as text along with the integer ID_chung_chi.
    ''' </summary>
    Public Function LoaLoaiChungChi_DSMon(ByVal ID_dt As String, ByVal ID_chung_chi As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(1) As SqlParameter
                ' A caller holding an Integer ID_dt, such as the one CheckExist_svDiem takes, must
                ' pass it as text, e.g. CStr(7) gives "7", which SqlClient sends as NVarChar. The
                ' method name and the procedure name differ, so search by this literal.
                mParam(0) = New SqlParameter("@ID_dt", ID_dt)
                mParam(1) = New SqlParameter("@ID_chung_chi", ID_chung_chi)
                Return UDB.SelectTableSP("sp_svLoaiChungChi_DSMonChungChi_Load_List", mParam)
            Else
                Dim mParam(1) As OracleParameter
                mParam(0) = New OracleParameter(":ID_dt", ID_dt)
                mParam(1) = New OracleParameter(":ID_chung_chi", ID_chung_chi)
                Return UDB.SelectTableSP("sp_svLoaiChungChi_DSMonChungChi_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' No gDBType branch: the same parameterless call is made whatever the database type.
    ''' </summary>
    Public Function Load_DiemKyHieu_List() As DataTable
        Try
            ' The procedure is called without a parameter array, so any parameter it declares must
            ' have a default in the database.
            Return UDB.SelectTableSP("sp_svDiemKyHieu_Load_List")
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Sends ID_lops as one text value to sp_svPhanLoaiKetQuaHocTap_Lop_List and returns its rows
    ''' unchanged. How the text is split into class IDs, and what an empty string selects, is
    ''' decided in the procedure.
    ''' </summary>
    Public Function Load_PhanLoaiKetQuaHocTap(ByVal ID_lops As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                mParam(0) = New SqlParameter("@ID_lops", ID_lops)
                Return UDB.SelectTableSP("sp_svPhanLoaiKetQuaHocTap_Lop_List", mParam)
            Else
                Dim mParam(0) As OracleParameter
                mParam(0) = New OracleParameter("@ID_lops", ID_lops)
                Return UDB.SelectTableSP("sp_svPhanLoaiKetQuaHocTap_Lop_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' All four filters are required, with no Optional defaults. dsID_lop is sent as one string
    ''' value.
    ''' </summary>
    Public Function Load_TongHopThiLai_List(
                                       ByVal ID_dv As String,
                                       ByVal dsID_lop As String,
                                       ByVal Hoc_ky As Integer,
                                       ByVal Nam_hoc As String) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(3) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                ' The four values go in the same order as the first four of Load_Diem_List's
                ' array: @Hoc_ky, @Nam_hoc, @ID_dv, @dsID_lop. No student list or ID_mon is sent.
                Return UDB.SelectTableSP("sp_svTongHopThiLai_Load_List", mParam)
            Else
                Dim mParam(3) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                Return UDB.SelectTableSP("sp_svTongHopThiLai_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Despite its name, this calls sp_svDiemThanhPhanExcel_Load_List. Only ID_diem is sent.
    ''' </summary>
    Public Function Load_DiemTP(ByVal ID_diem As Integer) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(0) As SqlParameter
                ' Sends the same single @ID_diem key as getThongTinDiemThanhPhan, but to the Excel
                ' procedure, so the two methods return component rows shaped by different
                ' procedures.
                mParam(0) = New SqlParameter("@ID_diem", ID_diem)
                Return UDB.SelectTableSP("sp_svDiemThanhPhanExcel_Load_List", mParam)
            Else
                Dim mParam(0) As OracleParameter
                mParam(0) = New OracleParameter(":ID_diem", ID_diem)
                Return UDB.SelectTableSP("sp_svDiemThanhPhanExcel_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' ID_bm is required. ID_dt is a String defaulting to an empty string, and ID_sv is a single
    ''' Integer rather than a list.
    ''' </summary>
    Public Function Load_MonHocTrongDiem_SVThoiHoc(ByVal ID_dv As String, ByVal dsID_lop As String, ByVal ID_bm As Integer, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal ID_sv As Integer = 0, Optional ByVal ID_dt As String = "") As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                ' dsID_lop takes index 0 and ID_dv index 5, an order unlike the Diem list loads.
                ' The signature order ID_dv, dsID_lop, ID_bm matches neither.
                Dim mParam(6) As SqlParameter
                mParam(0) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(3) = New SqlParameter("@ID_bm", ID_bm)
                ' ID_sv defaults to 0 and is sent as Int 0, not omitted. The procedure receives a
                ' real zero, which it has to treat as no student filter if that is the intent.
                mParam(4) = New SqlParameter("@ID_sv", ID_sv)
                mParam(5) = New SqlParameter("@ID_dv", ID_dv)
                ' ID_dt defaults to "" here, not the "0" the Diem summary loads use, so a call
                ' that leaves it out sends an empty NVarChar.
                mParam(6) = New SqlParameter("@ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietDiemSVThoiHoc_Load_List", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(3) = New OracleParameter(":ID_bm", ID_bm)
                mParam(4) = New OracleParameter(":ID_sv", ID_sv)
                mParam(5) = New OracleParameter(":ID_dv", ID_dv)
                mParam(6) = New OracleParameter(":ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietDiemSVThoiHoc_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Same parameters as Load_MonHocTrongDiem_SVThoiHoc, but the procedure name differs by one
    ''' underscore (ChiTietDiem_ThoiHoc against ChiTietDiemSVThoiHoc). Check the exact name before
    ''' swapping one method for the other.
    ''' </summary>
    Public Function Load_MonHocTrongDiem(
                                       ByVal ID_dv As String,
                                       ByVal dsID_lop As String,
                                       ByVal ID_bm As Integer,
                                       Optional ByVal Hoc_ky As Integer = 0,
                                       Optional ByVal Nam_hoc As String = "",
                                       Optional ByVal ID_sv As Integer = 0,
                                       Optional ByVal ID_dt As String = "") As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(6) As SqlParameter
                mParam(0) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(3) = New SqlParameter("@ID_bm", ID_bm)
                mParam(4) = New SqlParameter("@ID_sv", ID_sv)
                mParam(5) = New SqlParameter("@ID_dv", ID_dv)
                mParam(6) = New SqlParameter("@ID_dt", ID_dt)
                ' With every optional left out, the call sends @Hoc_ky 0, @Nam_hoc "", @ID_sv 0
                ' and @ID_dt "" alongside the three required values.
                Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietDiem_ThoiHoc_Load_List", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(1) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(2) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(3) = New OracleParameter(":ID_bm", ID_bm)
                mParam(4) = New OracleParameter(":ID_sv", ID_sv)
                mParam(5) = New OracleParameter(":ID_dv", ID_dv)
                mParam(6) = New OracleParameter(":ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svChuongTrinhDaoTaoChiTietDiem_ThoiHoc_Load_List", mParam)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function Load_Diem_TongHop_SVThoiHoc_List(ByVal ID_dv As String, ByVal dsID_lop As String, Optional ByVal Hoc_ky As Integer = 0, Optional ByVal Nam_hoc As String = "", Optional ByVal dsID_sv As String = "", Optional ByVal ID_mon As Integer = 0, Optional ByVal ID_dt As Integer = 0) As DataTable
        Try
            If gDBType = DBType.SQL_SERVER Then
                Dim mParam(6) As SqlParameter
                mParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                mParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                mParam(2) = New SqlParameter("@ID_dv", ID_dv)
                mParam(3) = New SqlParameter("@dsID_lop", dsID_lop)
                mParam(4) = New SqlParameter("@dsID_sv", dsID_sv)
                mParam(5) = New SqlParameter("@ID_mon", ID_mon)
                ' dsID_sv defaults to "" and is still sent as an empty NVarChar at index 4, the
                ' same slot the other summary loads use.
                mParam(6) = New SqlParameter("@ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHopSVThoiHoc_Load_List", mParam)
            Else
                Dim mParam(6) As OracleParameter
                mParam(0) = New OracleParameter(":Hoc_ky", Hoc_ky)
                mParam(1) = New OracleParameter(":Nam_hoc", Nam_hoc)
                mParam(2) = New OracleParameter(":ID_dv", ID_dv)
                mParam(3) = New OracleParameter(":dsID_lop", dsID_lop)
                mParam(4) = New OracleParameter(":dsID_sv", dsID_sv)
                mParam(5) = New OracleParameter(":ID_mon", ID_mon)
                mParam(6) = New OracleParameter(":ID_dt", ID_dt)
                Return UDB.SelectTableSP("sp_svDiemTongHopSVThoiHoc_Load_List", mParam)

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

#End Region
End Class
