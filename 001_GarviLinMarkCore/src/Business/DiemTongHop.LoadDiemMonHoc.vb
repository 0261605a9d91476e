' Builds the per-student score tables and the subject column list for a class's summary grade
' view, by calling DiemTongHopDAL and then merging, reducing and filtering the DataTables it
' returns. The score loaders return tables straight to the caller. The subject-list loaders filter
' a DAL table, append each subject not yet in the shared dsMonHoc collection (keyed by ID_mon and
' So_hoc_trinh) through Fill_HocPhan, and store the filtered view in mDanhSachMonHoc. Each
' subject-list load overwrites mDanhSachMonHoc, while dsMonHoc only grows here. Term 3 is pulled
' into a term-1 request from the previous academic year, or into a term-2 request from the same
' year unless QC.Khong_tinh_diem_ky3 is set.
Imports GarviLin.MarkCore.Entity
Imports GarviLin.CalcEngine.Calc
Imports GarviLin.CalcEngine.Diem
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.Business.Formular

Namespace Business


    Partial Public Class DiemTongHop


        ''' <summary>
        ''' Returns the DAL table as it is, with no term-3 merge or per-pair reduction.
        ''' </summary>
        Private Function Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan_HienThi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim result As DataTable = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong_DiemThanhPhan_HienThi(ID_dv, objLop, Hoc_ky, Nam_hoc)
                Return result
            Catch ex As Exception
                Throw ex
            End Try
        End Function


        ''' <summary>
        ''' Returns the requested term's scores, with matching term-3 scores folded in so that each
        ''' student/subject pair keeps the higher TBCHP.
        ''' </summary>
        Private Function Load_DiemMonHoc_TongHop_HocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal DiemKy3VaoKy1 As Boolean) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim result As New DataTable
                Dim result_ky3 As New DataTable

                result = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, Hoc_ky, Nam_hoc)

                ' With DiemKy3VaoKy1, term 1 takes the term 3 of the previous academic year, so
                ' that year must be derived from Nam_hoc.
                If Hoc_ky = 1 AndAlso DiemKy3VaoKy1 Then
                    Dim aNam As String() = Nam_hoc.Split("-")
                    ' Nam_hoc must hold two numeric parts split by "-", or indexing or the
                    ' subtraction throws. Each part is reduced by one, so "5-6" becomes "4-5".
                    Dim Nam_hien_tai_3 As String = aNam(0) - 1 & "-" & aNam(1) - 1
                    result_ky3 = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, 3, Nam_hien_tai_3)
                Else
                    ' Term 2 takes the term 3 of the same year unless the rule excludes term-3
                    ' scores. For any other term, result_ky3 stays an empty table and the merge
                    ' block is skipped.
                    If Hoc_ky = 2 AndAlso Not QC.Khong_tinh_diem_ky3 Then
                        result_ky3 = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, 3, Nam_hoc)
                    End If
                End If

                ' If the table has no primary key, Merge appends the term-3 rows, so a
                ' student/subject pair can show up twice. The loop below reduces each such pair to
                ' one row.
                If result_ky3.Rows.Count > 0 Then
                    result.Merge(result_ky3)

                    For i As Integer = 0 To result_ky3.Rows.Count - 1
                        ' The unsorted view keeps table order, so for a pair present in both sets
                        ' the requested term's row comes first and the appended term-3 row second.
                        result.DefaultView.RowFilter = "ID_sv=" & result_ky3.Rows(i)("ID_sv").ToString & " AND ID_mon=" & result_ky3.Rows(i)("ID_mon").ToString
                        If result.DefaultView.Count > 0 Then
                            ' Dropping the second (term-3) row and accepting changes removes it
                            ' from the table, which leaves the requested term's row at view index
                            ' 0 for the comparison.
                            If result.DefaultView.Count = 2 Then
                                result.DefaultView(1).Delete()
                                result.AcceptChanges()
                            End If

                            ' TBCHP must be convertible to Double in both rows. Example: a term-2
                            ' TBCHP of 5.5 against a term-3 TBCHP of 7.0 copies the whole term-3
                            ' row over the term-2 one. A term-3 value of 4.0 leaves the row
                            ' untouched.
                            If CDbl(result_ky3.Rows(i)("TBCHP")) > CDbl(result.DefaultView(0)("TBCHP")) Then
                                result.DefaultView(0).Row.ItemArray = result_ky3.Rows(i).ItemArray
                            End If
                        End If
                    Next
                    ' Commits the ItemArray overwrites so that the returned table carries no
                    ' pending changes.
                    result.AcceptChanges()
                End If

                Return result
            Catch ex As Exception
                Throw ex
            End Try
        End Function


        ''' <summary>
        ''' Stacks the three terms' scholarship score rows of one year into one table. Term 3 is
        ''' always loaded here, whatever the term-3 rule says, and rows are not reduced per pair.
        ''' </summary>
        Private Function Load_DiemMonHoc_TongHop_NamHoc_HocBong(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim result As DataTable = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, 1, Nam_hoc)
                Dim result_2 As DataTable = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, 2, Nam_hoc)
                Dim result_3 As DataTable = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, 3, Nam_hoc)

                If result_2.Rows.Count > 0 Then result.Merge(result_2)
                If result_3.Rows.Count > 0 Then result.Merge(result_3)
                result.AcceptChanges()
                Return result
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Stacks the year's term 1, 2 and, unless excluded by the rule, term-3 score rows. Merge
        ''' with preserveChanges False overwrites current values when rows match by primary key.
        ''' Otherwise the rows are appended, so a subject taken in two terms keeps two rows.
        ''' </summary>
        Private Function Load_DiemMonHoc_TongHop_NamHoc(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim result As New DataTable
                Dim result_2 As New DataTable
                Dim result_3 As New DataTable

                result = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, 1, Nam_hoc)
                result_2 = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, 2, Nam_hoc)
                If Not QC.Khong_tinh_diem_ky3 Then
                    result_3 = mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy(ID_dv, objLop, 3, Nam_hoc)
                End If
                If result_2.Rows.Count > 0 Then result.Merge(result_2, False)
                If result_3.Rows.Count > 0 Then result.Merge(result_3, False)

                result.AcceptChanges()
                Return result
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' This and the following Friend loaders pass their arguments to the same-named
        ''' DiemTongHopDAL method and return its table unchanged.
        ''' </summary>
        Friend Function Load_DiemMonHoc_TongHop_ToanKhoa(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Return mDiemTongHopDAL.Load_DiemMonHoc_TongHop_ToanKhoa(ID_dv, objLop, Tinh_diem_cai_thien)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Friend Function Load_DiemMonHoc_TongHop_ToanKhoa_TatCa_LanDiem(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Return mDiemTongHopDAL.Load_DiemMonHoc_TongHop_ToanKhoa_TatCa_LanDiem(ID_dv, objLop, Tinh_diem_cai_thien)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Friend Function Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi_SinhVien(ByVal ID_sv As Integer) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Return mDiemTongHopDAL.Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi_SinhVien(ID_sv)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Friend Function Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Return mDiemTongHopDAL.Load_DiemMonHoc_TongHop_ToanKhoa_HocLanCuoi(ID_dv, objLop, Tinh_diem_cai_thien)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Friend Function Load_DiemMonHoc_TongHop_ToanKhoa_Nganh2(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Return mDiemTongHopDAL.Load_DiemMonHoc_TongHop_ToanKhoa_Nganh2(ID_dv, objLop, Tinh_diem_cai_thien)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Friend Function Load_DiemMonHoc_TongHop_HocKy_Nganh1VaNganh2(ByVal ID_dv As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal objLop As Lop, ByVal Tinh_diem_cai_thien As Integer) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Return mDiemTongHopDAL.Load_DiemMonHoc_TongHop_HocKy_Nganh1VaNganh2(ID_dv, Hoc_ky, Nam_hoc, objLop, Tinh_diem_cai_thien)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Friend Function Load_ChuongTrinhDaoTao_XetTotNghiep(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Return mDiemTongHopDAL.Load_ChuongTrinhDaoTao_XetTotNghiep(ID_dv, objLop)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Friend Function Load_ChuongTrinhDaoTao_XetTotNghiep_Nganh2(ByVal ID_dv As String, ByVal objLop As Lop) As DataTable
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Return mDiemTongHopDAL.Load_ChuongTrinhDaoTao_XetTotNghiep_Nganh2(ID_dv, objLop)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
#Region "load môn học dữ liệu view grid"
        ''' <summary>
        ''' Builds the subject list from the training program between the two given terms. Visible
        ''' rows must carry ID_mon and So_hoc_trinh for the dsMonHoc lookup.
        ''' </summary>
        Private Sub Load_DanhSachMonHoc_TongHop_ChuongTrinhDaoTao(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Ky_thu1 As Integer, ByVal Ky_thu2 As Integer)
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim dtTmp As DataView = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_ChuongTrinhDaoTao(ID_dv, objLop, Ky_thu1, Ky_thu2).DefaultView
                ' Repeated-course rows are always hidden here. The conditions below are appended
                ' with AND, so they narrow this filter further.
                dtTmp.RowFilter = "Hoc_lai=0"
                ' Subjects that do not count toward the average stay hidden unless
                ' mHien_thi_diem_hp_khong_tinh_tbc allows showing them.
                If Not mHien_thi_diem_hp_khong_tinh_tbc Then dtTmp.RowFilter += " AND Khong_tinh_TBCHT=0"
                ' The column check matters because a RowFilter naming a missing column throws when
                ' it is assigned.
                If QuyChe.Khong_tinh_diem_ky3 AndAlso dtTmp.Table.Columns.Contains("Hoc_ky_hp") Then dtTmp.RowFilter += " AND Hoc_ky_hp<=2"

                Dim Idx As Integer
                For i As Integer = 0 To dtTmp.Count - 1
                    Dim objMonHoc As New ChuongTrinhDaoTaoChiTiet
                    ' A negative index means that no subject with this ID_mon and So_hoc_trinh
                    ' pair is in dsMonHoc yet, so only new pairs are added. This keeps repeated
                    ' calls from adding duplicates.
                    Idx = dsMonHoc.Tim_idx(dtTmp.Item(i)("ID_mon"), dtTmp.Item(i)("So_hoc_trinh"))
                    If Idx < 0 Then
                        objMonHoc = Fill_HocPhan(dtTmp.Item(i).Row)
                        dsMonHoc.Add(objMonHoc)
                    End If
                Next

                ' Keeps the filtered view, not the table, so later readers see only the rows that
                ' passed the filter.
                mDanhSachMonHoc = dtTmp
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Builds the scholarship subject list for one term, with the same term-3 rule as the score
        ''' loader.
        ''' </summary>
        Private Sub Load_DanhSachMonHoc_TongHop_HocKy_HocBong(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal DiemKy3VaoKy1 As Boolean)
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim dt_ky3 As New DataTable
                Dim dtTmp As DataView = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, Hoc_ky, Nam_hoc).DefaultView

                If Hoc_ky = 1 AndAlso DiemKy3VaoKy1 Then
                    Dim aNam As String() = Nam_hoc.Split("-")
                    Dim Nam_hien_tai_3 As String = aNam(0) - 1 & "-" & aNam(1) - 1
                    dt_ky3 = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, 3, Nam_hien_tai_3)
                Else
                    If Hoc_ky = 2 AndAlso Not QC.Khong_tinh_diem_ky3 Then
                        dt_ky3 = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_HocKy_HocBong(ID_dv, objLop, 3, Nam_hoc)
                    End If
                End If

                ' Term-3 rows are appended after the requested term's rows. RemoveDuplicateRows
                ' keeps the first occurrence, so the requested term's copy of a subject wins.
                If dt_ky3.Rows.Count > 0 Then dtTmp.Table.Merge(dt_ky3)
                ' Deduplication runs on the whole table before any RowFilter is set, so hidden
                ' rows also count as first occurrences.
                RemoveDuplicateRows(dtTmp, "ID_mon", "So_hoc_trinh")
                dtTmp.RowFilter = "Hoc_lai=0"
                If Not mHien_thi_diem_hp_khong_tinh_tbc Then dtTmp.RowFilter += " AND Khong_tinh_TBCHT=0"
                ' The Hoc_ky_hp limit is only applied when Hoc_ky is 0.
                If Hoc_ky = 0 AndAlso QuyChe.Khong_tinh_diem_ky3 AndAlso dtTmp.Table.Columns.Contains("Hoc_ky_hp") Then dtTmp.RowFilter += " AND Hoc_ky_hp<=2"

                Dim Idx As Integer
                For i As Integer = 0 To dtTmp.Count - 1
                    Dim objMonHoc As New ChuongTrinhDaoTaoChiTiet
                    Idx = dsMonHoc.Tim_idx(dtTmp.Item(i)("ID_mon"), dtTmp.Item(i)("So_hoc_trinh"))
                    If Idx < 0 Then
                        objMonHoc = Fill_HocPhan(dtTmp.Item(i).Row)
                        dsMonHoc.Add(objMonHoc)

                    End If
                Next

                mDanhSachMonHoc = dtTmp
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Deduplicates the year's scholarship subjects by ID_mon and So_hoc_trinh, then hides
        ''' non-average subjects if required. Repeated-course rows are not filtered here.
        ''' </summary>
        Private Sub Load_DanhSachMonHoc_TongHop_NamHoc_HocBong(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String)
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim dtTmp As DataView = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_NamHoc_HocBong(ID_dv, objLop, Nam_hoc).DefaultView
                RemoveDuplicateRows(dtTmp, "ID_mon", "So_hoc_trinh")
                If Not mHien_thi_diem_hp_khong_tinh_tbc Then dtTmp.RowFilter = "Khong_tinh_TBCHT=0"
                Dim Idx As Integer
                For i As Integer = 0 To dtTmp.Count - 1
                    Dim objMonHoc As New ChuongTrinhDaoTaoChiTiet
                    Idx = dsMonHoc.Tim_idx(dtTmp.Item(i)("ID_mon"), dtTmp.Item(i)("So_hoc_trinh"))
                    If Idx < 0 Then
                        objMonHoc = Fill_HocPhan(dtTmp.Item(i).Row)
                        dsMonHoc.Add(objMonHoc)
                    End If
                Next
                mDanhSachMonHoc = dtTmp
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Same flow as the scholarship year loader, using the regular yearly subject query.
        ''' </summary>
        Private Sub Load_DanhSachMonHoc_TongHop_NamHoc(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Nam_hoc As String)
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim dtTmp As DataView = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_NamHoc(ID_dv, objLop, Nam_hoc).DefaultView
                RemoveDuplicateRows(dtTmp, "ID_mon", "So_hoc_trinh")
                If Not mHien_thi_diem_hp_khong_tinh_tbc Then dtTmp.RowFilter = "Khong_tinh_TBCHT=0"
                Dim Idx As Integer
                For i As Integer = 0 To dtTmp.Count - 1
                    Dim objMonHoc As New ChuongTrinhDaoTaoChiTiet
                    Idx = dsMonHoc.Tim_idx(dtTmp.Item(i)("ID_mon"), dtTmp.Item(i)("So_hoc_trinh"))
                    If Idx < 0 Then
                        objMonHoc = Fill_HocPhan(dtTmp.Item(i).Row)
                        dsMonHoc.Add(objMonHoc)
                    End If
                Next
                mDanhSachMonHoc = dtTmp
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        'Remove Duplicate row and colName2 is same value
        Private Function RemoveDuplicateRows(ByVal dTable As DataView, ByVal colName1 As String, ByVal colName2 As String) As DataTable
            ' Keys are ID_mon and So_hoc_trinh joined with "-". Example: rows (12, 3), (12, 3),
            ' (12, 4) give keys "12-3", "12-3" and "12-4", so only the second row is removed.
            Dim hTable As New Hashtable()
            Dim duplicateList As New ArrayList()

            For Each drow As DataRow In dTable.Table.Rows
                ' The first row with a key is kept and later ones are queued. The result depends
                ' on table order, not on the view's filter or sort.
                If hTable.Contains(drow(colName1).ToString & "-" & drow(colName2).ToString) Then
                    duplicateList.Add(drow)
                Else
                    hTable.Add(drow(colName1).ToString & "-" & drow(colName2).ToString, String.Empty)
                End If
            Next

            ' Rows are removed only after the scan, since removing them from Rows inside the For
            ' Each would break the enumeration.
            For Each dRow As DataRow In duplicateList
                dTable.Table.Rows.Remove(dRow)
            Next

            ' The same table is changed in place, so callers that ignore the return value still
            ' see the removals.
            Return dTable.Table
        End Function

        ''' <summary>
        ''' Loads the whole-course subject list without deduplication. The Tim_idx check still stops
        ''' duplicate pairs from entering dsMonHoc.
        ''' </summary>
        Private Sub Load_DanhSachMonHoc_TongHop_ToanKhoa(ByVal ID_dv As String, ByVal objLop As Lop)
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim dtTmp As DataView = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_ToanKhoa(ID_dv, objLop).DefaultView
                If Not mHien_thi_diem_hp_khong_tinh_tbc Then dtTmp.RowFilter = "Khong_tinh_TBCHT=0"

                Dim Idx As Integer
                For i As Integer = 0 To dtTmp.Count - 1
                    Dim objMonHoc As New ChuongTrinhDaoTaoChiTiet
                    Idx = dsMonHoc.Tim_idx(dtTmp.Item(i)("ID_mon"), dtTmp.Item(i)("So_hoc_trinh"))
                    If Idx < 0 Then
                        objMonHoc = Fill_HocPhan(dtTmp.Item(i).Row)
                        dsMonHoc.Add(objMonHoc)
                    End If
                Next
                mDanhSachMonHoc = dtTmp
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Same as the whole-course loader, but uses the second-major query for the given class
        ''' object.
        ''' </summary>
        Private Sub Load_DanhSachMonHoc_TongHop_ToanKhoa_Nganh2(ByVal ID_dv As String, ByVal objNganh2 As Lop)
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim dtTmp As DataView = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_ToanKhoa_Nganh2(ID_dv, objNganh2).DefaultView
                If Not mHien_thi_diem_hp_khong_tinh_tbc Then dtTmp.RowFilter = "Khong_tinh_TBCHT=0"
                Dim Idx As Integer
                For i As Integer = 0 To dtTmp.Count - 1
                    Dim objMonHoc As New ChuongTrinhDaoTaoChiTiet
                    Idx = dsMonHoc.Tim_idx(dtTmp.Item(i)("ID_mon"), dtTmp.Item(i)("So_hoc_trinh"))
                    If Idx < 0 Then
                        objMonHoc = Fill_HocPhan(dtTmp.Item(i).Row)
                        dsMonHoc.Add(objMonHoc)
                    End If
                Next
                mDanhSachMonHoc = dtTmp
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Builds the regular subject list for one term, with term-3 rows merged in by the same
        ''' rule as Load_DiemMonHoc_TongHop_HocKy and then deduplicated.
        ''' </summary>
        Private Sub Load_DanhSachMonHoc_TongHop_HocKy(ByVal ID_dv As String, ByVal objLop As Lop, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal DiemKy3VaoKy1 As Boolean)
            Try
                Dim mDiemTongHopDAL As New DiemTongHopDAL
                Dim result_ky3 As New DataTable
                Dim dtTmp As DataView = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_HocKy(ID_dv, objLop, Hoc_ky, Nam_hoc).DefaultView

                If Hoc_ky = 1 AndAlso DiemKy3VaoKy1 Then
                    Dim aNam As String() = Nam_hoc.Split("-")
                    Dim Nam_hien_tai_3 As String = aNam(0) - 1 & "-" & aNam(1) - 1
                    result_ky3 = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_HocKy(ID_dv, objLop, 3, Nam_hien_tai_3)
                Else
                    If Hoc_ky = 2 AndAlso Not QC.Khong_tinh_diem_ky3 Then
                        result_ky3 = mDiemTongHopDAL.Load_DanhSachMonHoc_TongHop_HocKy(ID_dv, objLop, 3, Nam_hoc)
                    End If
                End If
                If result_ky3.Rows.Count > 0 Then dtTmp.Table.Merge(result_ky3)

                ' The requested term's rows come first in the table, so they survive over term-3
                ' copies of the same subject.
                RemoveDuplicateRows(dtTmp, "ID_mon", "So_hoc_trinh")

                If Not mHien_thi_diem_hp_khong_tinh_tbc Then dtTmp.RowFilter = "Khong_tinh_TBCHT=0"

                ' When term-3 scores are excluded, only subjects scheduled for the requested term
                ' stay visible. Unlike the term-0 case above, the column is not checked first.
                If QC.Khong_tinh_diem_ky3 = "1" Then
                    ' The empty check avoids a leading " AND " when the non-average filter above
                    ' was not set.
                    If dtTmp.RowFilter = "" Then
                        dtTmp.RowFilter = "Hoc_ky_hp=" & Hoc_ky.ToString
                    Else
                        dtTmp.RowFilter += " AND Hoc_ky_hp=" & Hoc_ky.ToString
                    End If
                End If

                Dim Idx As Integer
                For i As Integer = 0 To dtTmp.Count - 1
                    Dim objMonHoc As New ChuongTrinhDaoTaoChiTiet
                    Idx = dsMonHoc.Tim_idx(dtTmp.Item(i)("ID_mon"), dtTmp.Item(i)("So_hoc_trinh"))
                    If Idx < 0 Then
                        objMonHoc = Fill_HocPhan(dtTmp.Item(i).Row)
                        dsMonHoc.Add(objMonHoc)
                    End If
                Next
                mDanhSachMonHoc = dtTmp
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region
    End Class
End Namespace
