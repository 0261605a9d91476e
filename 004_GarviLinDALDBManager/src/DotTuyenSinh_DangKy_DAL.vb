' Data access for admission registration rounds and admission subject combinations, where each
' public method maps one call onto one stored procedure. Reads go through UDB.SelectTableSP and
' return a DataTable, or a Boolean taken from the rows that come back. Writes go through
' UDB.ExecuteSP and return its integer result. The shared global gDBType picks the parameter type:
' 0 builds SqlParameter objects with @-prefixed names, and any other value builds OracleParameter
' objects with :-prefixed names for the same procedure name. The first class only builds the SQL
' Server form. Neither class keeps state of its own, so its methods can be called in any order.
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient

#Region "TUYỂN SINH ĐỢT ĐĂNG KÝ"
''' <summary>
''' Class TuyenSinhDotDangky_DAL: Thêm, Cập nhật, Xóa, Tìm
''' </summary>
Public Class TuyenSinhDotDangky_DAL
    ''' <summary>
    ''' Returns the rows of the list procedure as it sends them. No parameter array is built, so
    ''' this call has no gDBType branch.
    ''' </summary>
    Public Function Load_TuyenSinhDotDangky_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svTuyenSinhDotDangky_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Adds one registration round using the entity's year, round, method ID and date range.
    ''' Returns whatever integer UDB.ExecuteSP reports.
    ''' </summary>
    Public Function Insert_TuyenSinhDotDangky(ByVal obj As TuyenSinhDotDangky) As Integer
        Try
            ' This class only handles gDBType 0. For any other value nothing is sent to the
            ' database, and the function leaves the Try without a Return, so it gives Integer's
            ' default, 0. Update and Delete below behave the same, and CheckExist gives False.
            If gDBType = 0 Then
                ' In Visual Basic the bound is the last index, so pa(4) holds five slots, 0 to 4,
                ' one per value.
                Dim pa(4) As SqlParameter
                pa(0) = New SqlParameter("@Nam_tuyen_sinh", obj.Nam_tuyen_sinh)
                pa(1) = New SqlParameter("@Dot_tuyen_sinh", obj.Dot_tuyen_sinh)
                pa(2) = New SqlParameter("@ID_phuong_thuc_xet_tuyen", obj.ID_phuong_thuc_xet_tuyen)
                pa(3) = New SqlParameter("@Tu_ngay", obj.Tu_ngay)
                pa(4) = New SqlParameter("@Den_ngay", obj.Den_ngay)
                Return UDB.ExecuteSP("sp_svTuyenSinhDotDangky_Insert", pa)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The row is found by obj.ID_dot_dang_ky, but year, round and method come from the three
    ''' separate arguments, not from obj. This lets a caller move a round to a new key combination.
    ''' Only the two dates are read from obj.
    ''' </summary>
    Public Function Update_TuyenSinhDotDangky(ByVal obj As TuyenSinhDotDangky, ByVal Nam_tuyen_sinh As Integer, _
                                              ByVal Dot_tuyen_sinh As Integer, ByVal ID_phuong_thuc_xet_tuyen As Integer) As Integer
        Try
            If gDBType = 0 Then
                ' Six slots: the ID first, then the remaining five values in the same order the
                ' insert uses.
                Dim pa(5) As SqlParameter
                pa(0) = New SqlParameter("@ID_dot_dang_ky", obj.ID_dot_dang_ky)
                pa(1) = New SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
                pa(2) = New SqlParameter("@Dot_tuyen_sinh", Dot_tuyen_sinh)
                pa(3) = New SqlParameter("@ID_phuong_thuc_xet_tuyen", ID_phuong_thuc_xet_tuyen)
                pa(4) = New SqlParameter("@Tu_ngay", obj.Tu_ngay)
                pa(5) = New SqlParameter("@Den_ngay", obj.Den_ngay)
                Return UDB.ExecuteSP("sp_svTuyenSinhDotDangky_Update", pa)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes by the year, round and method triple rather than by an ID. Which rows match is left
    ''' to the procedure.
    ''' </summary>
    Public Function Delete_TuyenSinhDotDangky(ByVal Nam_tuyen_sinh As Integer, ByVal Dot_tuyen_sinh As Integer, ByVal ID_phuong_thuc_xet_tuyen As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim pa(2) As SqlParameter
                pa(0) = New SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
                pa(1) = New SqlParameter("@Dot_tuyen_sinh", Dot_tuyen_sinh)
                pa(2) = New SqlParameter("@ID_phuong_thuc_xet_tuyen", ID_phuong_thuc_xet_tuyen)
                Return UDB.ExecuteSP("sp_svTuyenSinhDotDangky_Delete", pa)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True as soon as the check procedure returns at least one row, whatever that row
    ''' holds. An empty result gives False.
    ''' </summary>
    Public Function CheckExist_TuyenSinhDotDangky(ByVal Nam_tuyen_sinh As Integer, ByVal Dot_tuyen_sinh As Integer, _
                                                  ByVal ID_phuong_thuc_xet_tuyen As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim pa(2) As SqlParameter
                pa(0) = New SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
                pa(1) = New SqlParameter("@Dot_tuyen_sinh", Dot_tuyen_sinh)
                pa(2) = New SqlParameter("@ID_phuong_thuc_xet_tuyen", ID_phuong_thuc_xet_tuyen)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svTuyenSinhDotDangky_CheckExist", pa)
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
End Class
#End Region

#Region "TUYỂN SINH TỔ HỢP XÉT TUYỂN"
''' <summary>
''' Class TuyenSinhToHopXetTuyen_DAL: Thêm, Cập nhật, Xóa, Tìm
''' </summary>
Public Class TuyenSinhToHopXetTuyen_DAL
    ''' <summary>
    ''' Lists the combinations for one admission year. Both branches call the same procedure name
    ''' and differ only in parameter type and name prefix.
    ''' </summary>
    Public Function Load_TuyenSinhToHopXetTuyen_List(ByVal Nam_tuyen_sinh As Integer) As DataTable
        Try
            If gDBType = 0 Then
                Dim pa(0) As SqlParameter
                pa(0) = New SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
                Return UDB.SelectTableSP("sp_svTuyenSinhToHopXetTuyen_Load_List", pa)
            Else
                ' OracleClient parameter names take a colon where SqlClient takes @. The value
                ' passed is identical.
                Dim pa(0) As OracleParameter
                pa(0) = New OracleParameter(":Nam_tuyen_sinh", Nam_tuyen_sinh)
                Return UDB.SelectTableSP("sp_svTuyenSinhToHopXetTuyen_Load_List", pa)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Unfiltered list with no year argument. Like the parameterless load above, it needs no
    ''' provider branch.
    ''' </summary>
    Public Function Load_TuyenSinhToHopXetTuyen_List_All() As DataTable
        Try
            Return UDB.SelectTableSP("sp_svTuyenSinhToHopXetTuyen_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends twelve values: the major ID, the combination code and name, the year, three M/HS pairs
    ''' in the order M1, HS1, M2, HS2, M3, HS3, and the two admission scores. Both branches must
    ''' keep the same names in the same order, so adding a column means editing both arrays.
    ''' </summary>
    Public Function Insert_TuyenSinhToHopXetTuyen(ByVal obj As TuyenSinhToHopXetTuyen) As Integer
        Try
            If gDBType = 0 Then
                Dim pa(11) As SqlParameter
                pa(0) = New SqlParameter("@ID_nganh_tuyen_sinh", obj.ID_nganh_tuyen_sinh)
                pa(1) = New SqlParameter("@Ma_to_hop", obj.Ma_to_hop)
                pa(2) = New SqlParameter("@Ten_to_hop_xet_tuyen", obj.Ten_to_hop_xet_tuyen)
                pa(3) = New SqlParameter("@Nam_tuyen_sinh", obj.Nam_tuyen_sinh)
                pa(4) = New SqlParameter("@M1", obj.M1)
                pa(5) = New SqlParameter("@HS1", obj.HS1)
                pa(6) = New SqlParameter("@M2", obj.M2)
                pa(7) = New SqlParameter("@HS2", obj.HS2)
                pa(8) = New SqlParameter("@M3", obj.M3)
                pa(9) = New SqlParameter("@HS3", obj.HS3)
                pa(10) = New SqlParameter("@Diem_xet_tuyen_THPT", obj.Diem_xet_tuyen_THPT)
                pa(11) = New SqlParameter("@Diem_xet_tuyen_HB", obj.Diem_xet_tuyen_HB)
                Return UDB.ExecuteSP("sp_svTuyenSinhToHopXetTuyen_Insert", pa)
            Else
                ' The same twelve values as the SQL branch, in the same slots 0 to 11. Only the
                ' parameter class and the name prefix differ.
                Dim pa(11) As OracleParameter
                pa(0) = New OracleParameter(":ID_nganh_tuyen_sinh", obj.ID_nganh_tuyen_sinh)
                pa(1) = New OracleParameter(":Ma_to_hop", obj.Ma_to_hop)
                pa(2) = New OracleParameter(":Ten_to_hop_xet_tuyen", obj.Ten_to_hop_xet_tuyen)
                pa(3) = New OracleParameter(":Nam_tuyen_sinh", obj.Nam_tuyen_sinh)
                pa(4) = New OracleParameter(":M1", obj.M1)
                pa(5) = New OracleParameter(":HS1", obj.HS1)
                pa(6) = New OracleParameter(":M2", obj.M2)
                pa(7) = New OracleParameter(":HS2", obj.HS2)
                pa(8) = New OracleParameter(":M3", obj.M3)
                pa(9) = New OracleParameter(":HS3", obj.HS3)
                pa(10) = New OracleParameter(":Diem_xet_tuyen_THPT", obj.Diem_xet_tuyen_THPT)
                pa(11) = New OracleParameter(":Diem_xet_tuyen_HB", obj.Diem_xet_tuyen_HB)
                Return UDB.ExecuteSP("sp_svTuyenSinhToHopXetTuyen_Insert", pa)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The identity comes from the ID_to_hop_xet_tuyen argument, not from obj, and sits in slot 0.
    ''' Every other value moves up one slot compared with the insert, so the array grows to pa(12),
    ''' which is thirteen entries.
    ''' </summary>
    Public Function Update_TuyenSinhToHopXetTuyen(ByVal obj As TuyenSinhToHopXetTuyen, ByVal ID_to_hop_xet_tuyen As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim pa(12) As SqlParameter
                pa(0) = New SqlParameter("@ID_to_hop_xet_tuyen", ID_to_hop_xet_tuyen)
                pa(1) = New SqlParameter("@ID_nganh_tuyen_sinh", obj.ID_nganh_tuyen_sinh)
                pa(2) = New SqlParameter("@Ma_to_hop", obj.Ma_to_hop)
                pa(3) = New SqlParameter("@Ten_to_hop_xet_tuyen", obj.Ten_to_hop_xet_tuyen)
                pa(4) = New SqlParameter("@Nam_tuyen_sinh", obj.Nam_tuyen_sinh)
                pa(5) = New SqlParameter("@M1", obj.M1)
                pa(6) = New SqlParameter("@HS1", obj.HS1)
                pa(7) = New SqlParameter("@M2", obj.M2)
                pa(8) = New SqlParameter("@HS2", obj.HS2)
                pa(9) = New SqlParameter("@M3", obj.M3)
                pa(10) = New SqlParameter("@HS3", obj.HS3)
                pa(11) = New SqlParameter("@Diem_xet_tuyen_THPT", obj.Diem_xet_tuyen_THPT)
                pa(12) = New SqlParameter("@Diem_xet_tuyen_HB", obj.Diem_xet_tuyen_HB)
                Return UDB.ExecuteSP("sp_svTuyenSinhToHopXetTuyen_Update", pa)
            Else
                Dim pa(12) As OracleParameter
                pa(0) = New OracleParameter(":ID_to_hop_xet_tuyen", ID_to_hop_xet_tuyen)
                pa(1) = New OracleParameter(":ID_nganh_tuyen_sinh", obj.ID_nganh_tuyen_sinh)
                pa(2) = New OracleParameter(":Ma_to_hop", obj.Ma_to_hop)
                pa(3) = New OracleParameter(":Ten_to_hop_xet_tuyen", obj.Ten_to_hop_xet_tuyen)
                pa(4) = New OracleParameter(":Nam_tuyen_sinh", obj.Nam_tuyen_sinh)
                pa(5) = New OracleParameter(":M1", obj.M1)
                pa(6) = New OracleParameter(":HS1", obj.HS1)
                pa(7) = New OracleParameter(":M2", obj.M2)
                pa(8) = New OracleParameter(":HS2", obj.HS2)
                pa(9) = New OracleParameter(":M3", obj.M3)
                pa(10) = New OracleParameter(":HS3", obj.HS3)
                pa(11) = New OracleParameter(":Diem_xet_tuyen_THPT", obj.Diem_xet_tuyen_THPT)
                pa(12) = New OracleParameter(":Diem_xet_tuyen_HB", obj.Diem_xet_tuyen_HB)
                Return UDB.ExecuteSP("sp_svTuyenSinhToHopXetTuyen_Update", pa)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends only the combination ID and the two Double scores. None of the code, name or M/HS
    ''' values are passed to this procedure.
    ''' </summary>
    Public Function Update_ToHopXetTuyen_DiemXetTuyen(ByVal ID_to_hop_xet_tuyen As Integer, ByVal Diem_xet_tuyen_THPT As Double, _
                                                      ByVal Diem_xet_tuyen_HB As Double) As Integer
        Try
            If gDBType = 0 Then
                Dim pa(2) As SqlParameter
                pa(0) = New SqlParameter("@ID_to_hop_xet_tuyen", ID_to_hop_xet_tuyen)
                pa(1) = New SqlParameter("@Diem_xet_tuyen_THPT", Diem_xet_tuyen_THPT)
                pa(2) = New SqlParameter("@Diem_xet_tuyen_HB", Diem_xet_tuyen_HB)
                Return UDB.ExecuteSP("sp_svToHopXetTuyen_DiemXetTuyen_Update", pa)
            Else
                ' Oracle form of the same three values, in the same order.
                Dim pa(2) As OracleParameter
                pa(0) = New OracleParameter(":ID_to_hop_xet_tuyen", ID_to_hop_xet_tuyen)
                pa(1) = New OracleParameter(":Diem_xet_tuyen_THPT", Diem_xet_tuyen_THPT)
                pa(2) = New OracleParameter(":Diem_xet_tuyen_HB", Diem_xet_tuyen_HB)
                Return UDB.ExecuteSP("sp_svToHopXetTuyen_DiemXetTuyen_Update", pa)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Removes one combination by its ID, using the same procedure name under either provider.
    ''' </summary>
    Public Function Delete_TuyenSinhToHopXetTuyen(ByVal ID_to_hop_xet_tuyen As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim pa(0) As SqlParameter
                pa(0) = New SqlParameter("@ID_to_hop_xet_tuyen", ID_to_hop_xet_tuyen)
                Return UDB.ExecuteSP("sp_svTuyenSinhToHopXetTuyen_Delete", pa)
            Else
                Dim pa(0) As OracleParameter
                pa(0) = New OracleParameter(":ID_to_hop_xet_tuyen", ID_to_hop_xet_tuyen)
                Return UDB.ExecuteSP("sp_svTuyenSinhToHopXetTuyen_Delete", pa)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Duplicate test on the major, year and combination code together. Returns True when the
    ''' procedure returns any row and False when it returns none.
    ''' </summary>
    Public Function CheckExist_TuyenSinhToHopXetTuyen(ByVal ID_nganh_tuyen_sinh As Integer, ByVal Nam_tuyen_sinh As Integer, ByVal Ma_to_hop As String) As Boolean
        Try
            If gDBType = 0 Then
                Dim pa(2) As SqlParameter
                pa(0) = New SqlParameter("@ID_nganh_tuyen_sinh", ID_nganh_tuyen_sinh)
                pa(1) = New SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
                pa(2) = New SqlParameter("@Ma_to_hop", Ma_to_hop)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svTuyenSinhToHopXetTuyen_CheckExist", pa)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' Same three keys with colon-prefixed names. The result is again judged only by
                ' the row count.
                Dim pa(2) As OracleParameter
                pa(0) = New OracleParameter(":ID_nganh_tuyen_sinh", ID_nganh_tuyen_sinh)
                pa(1) = New OracleParameter(":Nam_tuyen_sinh", Nam_tuyen_sinh)
                pa(2) = New OracleParameter(":Ma_to_hop", Ma_to_hop)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svTuyenSinhToHopXetTuyen_CheckExist", pa)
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
    ''' <summary>
    ''' Unlike the row-count checks above, this reads the first column of the first row as a number.
    ''' A cell of 3 gives True and 0 gives False. If the procedure returns no rows, Rows(0) throws,
    ''' and the exception reaches the caller instead of turning into False.
    ''' </summary>
    Public Function CheckExist_ToHopXetTuyen_TuyenSinh(ByVal ID_to_hop_xet_tuyen As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim pa(0) As SqlParameter
                pa(0) = New SqlParameter("@ID_to_hop_xet_tuyen", ID_to_hop_xet_tuyen)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svToHopXetTuyen_TuyenSinh_CheckExist", pa)
                ' The cell is an Object, so the comparison with 0 is resolved at run time against
                ' whatever numeric type the procedure returns.
                If dt.Rows(0)(0) > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim pa(0) As OracleParameter
                pa(0) = New OracleParameter(":ID_to_hop_xet_tuyen", ID_to_hop_xet_tuyen)
                Dim dt As DataTable = UDB.SelectTableSP("sp_svToHopXetTuyen_TuyenSinh_CheckExist", pa)
                If dt.Rows(0)(0) > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same first-cell pattern, keyed only by year. Any value above 0 in Rows(0)(0) gives True, and
    ''' an empty result throws.
    ''' </summary>
    Public Function CheckExist_ToHopXetTuyen_SaoChep(ByVal Nam_tuyen_sinh As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim pa(0) As SqlParameter
                pa(0) = New SqlParameter("@Nam_tuyen_sinh", Nam_tuyen_sinh)
                ' The procedure name string must match the database object exactly as written
                ' here, including its CheckExits ending.
                Dim dt As DataTable = UDB.SelectTableSP("sp_svToHopXetTuyen_SaoChep_CheckExits", pa)
                If dt.Rows(0)(0) > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim pa(0) As OracleParameter
                pa(0) = New OracleParameter(":Nam_tuyen_sinh", Nam_tuyen_sinh)
                ' Oracle branch of the same read. It uses the same procedure name and the same
                ' first-cell test.
                Dim dt As DataTable = UDB.SelectTableSP("sp_svToHopXetTuyen_SaoChep_CheckExits", pa)
                If dt.Rows(0)(0) > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
#End Region
