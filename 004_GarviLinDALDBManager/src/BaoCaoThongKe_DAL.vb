' Report queries. Each public function runs one stored procedure with no parameters through
' Machine.UDB.SelectTableSP and returns the resulting DataTable unchanged. Every function checks
' gDBType, but both branches make the identical call, so the provider setting never changes which
' procedure runs. Any grouping, counting or filtering happens inside the procedures. The class
' holds no state, and its functions do not depend on one another, so callers may run them in any
' order.
Imports System.Data
Imports System.Data.SqlClient
Public Class BaoCaoThongKe_DAL
    ''' <summary>
    ''' The Else path covers every gDBType value other than SQL with the same call and no
    ''' Oracle-specific handling, which is why only SqlClient is imported.
    ''' </summary>
    Public Function BaoCao_DanhSach_Va_TienLuong_CongChuc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_DanhSach_TienLuong_CongChuc")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_DanhSach_TienLuong_CongChuc")
            End If

        Catch ex As Exception
            ' The database error reaches the caller; no partial table is returned.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same shape as the function above, pointed at a different procedure; with no inputs, the
    ''' procedure alone decides which rows appear.
    ''' </summary>
    Public Function BaoCao_DanhSach_PhuCap_CongChuc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_DanhSach_PhuCap_CongChuc")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_DanhSach_PhuCap_CongChuc")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This procedure name ends in _Load_list like the function name, unlike the two procedures
    ''' above, whose names omit that suffix.
    ''' </summary>
    Public Function BaoCao_DanhSach_PhongBan_SoLuong_ChatLuong_CongChuc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_DanhSach_PhongBan_SoLuong_ChatLuong_CongChuc_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_DanhSach_PhongBan_SoLuong_ChatLuong_CongChuc_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The procedure is named TheoDaoTaoBoiDuong, while the function name spells
    ''' TheoTrinhDo_DaoTao_BoiDuong. When tracing this report, search by the procedure string.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoTrinhDo_DaoTao_BoiDuong_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoDaoTaoBoiDuong_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoDaoTaoBoiDuong_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' From here to the end of the class, each procedure name is "sp_hr" followed by the function
    ''' name, with one exception noted below.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoChinhTri_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoChinhTri_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoChinhTri_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes no inputs, so every caller gets the same result for the current data; any selection is
    ''' made by the procedure.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_HocVi_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_HocVi_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_HocVi_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the table as received, so its columns and their order come from the procedure.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_LinhVuc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_LinhVuc_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_LinhVuc_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This procedure name lacks the sp_hr prefix used by its neighbours, so the database must hold
    ''' a procedure under exactly this name for both branches.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_HocHam_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("BaoCao_PhongBan_SoLuong_HocHam_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("BaoCao_PhongBan_SoLuong_HocHam_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern: no parameters, same call in both branches, and the result is
    ''' passed through.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_LLCT_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_LLCT_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_LLCT_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Calls the TinHoc procedure. TheoTinHoc further down calls a different one, so the two
    ''' functions are not interchangeable.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TinHoc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TinHoc_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TinHoc_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' NgoaiNgu here, and NgoaiNguKhac and NgoaiNguTiengAnh below, each map to their own procedure.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_NgoaiNgu_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_NgoaiNgu_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_NgoaiNgu_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This is distinct from the TheoTiengDanToc function below, whose procedure name carries the
    ''' extra "Theo".
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TiengDanToc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TiengDanToc_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TiengDanToc_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Nothing is cached, so each call queries the database again.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_HangVienChuc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_HangVienChuc_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_HangVienChuc_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Errors from SelectTableSP are rethrown by the Catch block below, as in every other function
    ''' here.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoDangVien_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoDangVien_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoDangVien_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Renaming the procedure in the database requires changing both string literals in this
    ''' function.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoDanToc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoDanToc_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoDanToc_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Any grouping this report uses is computed inside the procedure; the function adds no columns
    ''' or rows.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoDoTuoi_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoDoTuoi_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoDoTuoi_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The same call runs whichever branch is taken.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoGioiTinh_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoGioiTinh_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoGioiTinh_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The function does not reshape the result, so callers binding to column names depend on the
    ''' procedure's output.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoNgachLuong_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoNgachLuong_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoNgachLuong_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This procedure is separate from the plain NgoaiNgu and TiengAnh ones, so their results are
    ''' not combined here.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoNgoaiNguKhac_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoNgoaiNguKhac_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoNgoaiNguKhac_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' As with the other language reports, this call takes no language or department filter from
    ''' the caller.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoNgoaiNguTiengAnh_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoNgoaiNguTiengAnh_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoNgoaiNguTiengAnh_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The counterpart of the TiengDanToc function above; it calls a separate procedure with "Theo"
    ''' in its name.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoTiengDanToc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoTiengDanToc_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoTiengDanToc_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The counterpart of the TinHoc function above; it calls a separate procedure with "Theo" in
    ''' its name.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoTinHoc_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoTinHoc_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoTinHoc_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the procedure's table unchanged; an empty table is returned as is, not turned into
    ''' an error.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoTonGiao_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoTonGiao_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoTonGiao_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The last function of the class. Like the rest, it returns the table exactly as the procedure
    ''' produces it.
    ''' </summary>
    Public Function BaoCao_PhongBan_SoLuong_TheoTrinhDo_QLNN_Load_list() As DataTable
        Try
            If gDBType = eDatabaseType.SQL Then
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoTrinhDo_QLNN_Load_list")
            Else
                Return Machine.UDB.SelectTableSP("sp_hrBaoCao_PhongBan_SoLuong_TheoTrinhDo_QLNN_Load_list")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
