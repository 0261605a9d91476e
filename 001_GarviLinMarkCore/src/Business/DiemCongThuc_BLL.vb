' Serves as the business layer for score formulas, passing calls through to a new DiemCongThuc_DAL
' or DiemMonHoc_DAL created on each call and returning their results or table views.
' Load_ThanPhanDiem_DiemCongThuc builds the list of score components for the system chosen in the
' constructor, adds five extra symbols and gives every row a test value of 5. Test_DiemCongThuc
' reads the Ky_hieu and Du_lieu_test columns of such a view and evaluates a formula string with
' CalcEngine.TinhDiem, so a formula can be tried before it is saved through the insert or update
' methods.
Imports GarviLin.MarkCore.DBManager
Imports CalcEngine
Namespace Business
    Public Class DiemCongThuc_BLL
        ''' <summary>
        ''' Set only by the constructor and read only by Load_ThanPhanDiem_DiemCongThuc to choose
        ''' which components are loaded.
        ''' </summary>
        Private mID_he As Integer
        Public Sub New(ByVal ID_he As Integer)
            Try
                mID_he = ID_he
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        Public Function Test_DiemCongThuc(ByVal Cong_thuc_tinh As String, ByVal dvData As DataView) As String
            Try
                Dim result As String = ""
                Dim data As IDictionary(Of String, Object) = New Dictionary(Of String, Object)
                Dim engine = New CalcEngine.CalcEngine()
                Dim ipos As Integer
                For ipos = 0 To dvData.Count - 1
                    ' Symbols are matched as substrings of the formula, so a symbol "TX" is also
                    ' included when the formula only contains "TX1".
                    If Cong_thuc_tinh.Contains(dvData.Item(ipos).Item("Ky_hieu").ToString().Trim()) Then
                        ' Values are passed as strings, not numbers. A repeated Ky_hieu that
                        ' appears in the formula makes Add throw, and the method then returns an
                        ' empty string.
                        data.Add(dvData.Item(ipos).Item("Ky_hieu").ToString().Trim(), dvData.Item(ipos).Item("Du_lieu_test").ToString())
                    End If
                Next
                result = engine.TinhDiem(Cong_thuc_tinh, data)
                Return result
            Catch ex As Exception
                ' Any failure, whether a bad formula, a duplicate symbol or a missing column, is
                ' turned into an empty string instead of an exception.
                Return ""
            End Try
        End Function

        Public Function Load_DiemCongThuc() As DataView
            Dim dalDiemCongThuc As New DiemCongThuc_DAL
            Dim tblData As DataTable
            tblData = dalDiemCongThuc.Load_DiemCongThuc_List()
            Return tblData.DefaultView
        End Function
        Public Function Load_HocPhan_CTDT_CongThuc() As DataView
            Dim dalDiemCongThuc As New DiemCongThuc_DAL
            Dim tblData As DataTable
            tblData = dalDiemCongThuc.Load_HocPhan_CTDT_CongThuc()
            Return tblData.DefaultView
        End Function
        Public Function Load_ThanPhanDiem_DiemCongThuc() As DataView
            Dim dalThanhPhanMon As New DiemMonHoc_DAL
            Dim tblData As DataTable = dalThanhPhanMon.Load_ThanhPhanMon(mID_he)
            'them thanh phan diem TB LT khi tinh diem TBCHP
            tblData.Columns.Add("Du_lieu_test", GetType(Double))
            Dim newrow As DataRow = tblData.NewRow()
            ' Each added row gets the current row count plus a growing offset. With 3 loaded rows,
            ' the STT values are 4, 6, 8, 10 and 12, so the added rows keep their order and come
            ' after the loaded ones.
            newrow("STT") = tblData.Rows.Count + 1
            newrow("Ky_hieu") = "DiemThiLT"
            newrow("Ten_thanh_phan") = "Điểm thi LT"
            tblData.Rows.Add(newrow)
            newrow = tblData.NewRow()
            newrow("STT") = tblData.Rows.Count + 2
            newrow("Ky_hieu") = "So_hoc_trinh_ly_thuyet"
            newrow("Ten_thanh_phan") = "Số học trình điểm LT"
            tblData.Rows.Add(newrow)
            newrow = tblData.NewRow()
            newrow("STT") = tblData.Rows.Count + 3
            newrow("Ky_hieu") = "DiemThiTH"
            newrow("Ten_thanh_phan") = "Điểm thi TH"
            tblData.Rows.Add(newrow)
            newrow = tblData.NewRow()
            newrow("STT") = tblData.Rows.Count + 4
            newrow("Ky_hieu") = "So_hoc_trinh_thuc_hanh"
            newrow("Ten_thanh_phan") = "Số học trình điểm TH"
            tblData.Rows.Add(newrow)
            newrow = tblData.NewRow()
            newrow("STT") = tblData.Rows.Count + 5
            newrow("Ky_hieu") = "So_hoc_trinh"
            newrow("Ten_thanh_phan") = "Số học trình"
            tblData.Rows.Add(newrow)
            ' Commits the added rows. The test values set below are made after this point.
            tblData.AcceptChanges()
            Dim ipos As Integer
            For ipos = 0 To tblData.Rows.Count - 1
                ' Every row, loaded or added, gets the same sample value, so a test result depends
                ' only on the shape of the formula.
                tblData.Rows(ipos).Item("Du_lieu_test") = 5
            Next
            ' Sorting by STT places the five added symbols after the components returned by the
            ' DAL.
            tblData.DefaultView.Sort = "STT"
            Return tblData.DefaultView
        End Function
        ''' <summary>
        ''' Returns whatever integer the DAL insert returns and rethrows its errors.
        ''' </summary>
        Public Function Insert_DiemCongThuc(ByVal Ten_cong_thuc As String, ByVal Cong_thuc_tinh_diem_TBCHP As String, ByVal Cong_thuc_tinh_diem_TBCBP As String) As Integer
            Try
                Dim dalDiemCongThuc As New DiemCongThuc_DAL
                Return dalDiemCongThuc.Insert_DiemCongThuc(Ten_cong_thuc, Cong_thuc_tinh_diem_TBCHP, Cong_thuc_tinh_diem_TBCBP)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Update_DiemCongThuc(ByVal Ten_cong_thuc As String, ByVal Cong_thuc_tinh_diem_TBCHP As String, ByVal Cong_thuc_tinh_diem_TBCBP As String, ByVal ID_cong_thuc As Integer) As Integer
            Try
                Dim dalDiemCongThuc As New DiemCongThuc_DAL
                Return dalDiemCongThuc.Update_DiemCongThuc(Ten_cong_thuc, Cong_thuc_tinh_diem_TBCHP, Cong_thuc_tinh_diem_TBCBP, ID_cong_thuc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Forwards the subject, program and formula IDs unchanged and returns the DAL's integer
        ''' result.
        ''' </summary>
        Public Function Update_DiemCongThuc_HocPhan_CTDT(ByVal ID_mon As Integer, ByVal ID_dt As Integer, ByVal ID_cong_thuc As Integer) As Integer
            Try
                Dim dalDiemCongThuc As New DiemCongThuc_DAL
                Return dalDiemCongThuc.Update_DiemCongThuc_HocPhan_CTDT(ID_mon, ID_dt, ID_cong_thuc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function Delete_DiemCongThuc(ByVal ID_cong_thuc As Integer) As Integer
            Try
                Dim dal As New DiemCongThuc_DAL
                Return dal.Delete_DiemCongThuc(ID_cong_thuc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Passes both the ID and the name to the DAL and returns its answer as is.
        ''' </summary>
        Public Function CheckExist_svDiemCongThuc(ByVal ID_cong_thuc As Integer, ByVal Ten_cong_thuc As String) As Boolean
            Try
                Dim dal As New DiemCongThuc_DAL
                Return dal.CheckExist_DiemCongThuc(ID_cong_thuc, Ten_cong_thuc)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
