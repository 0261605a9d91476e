' Reads and writes the electronic invoice configuration records through stored procedures run by
' UDB: a parameterless list load, plus insert, update, delete and an existence check keyed by ID.
' The write and check methods build SqlParameter arrays from a HoaDonDienTuViettelCauHinh object
' and run them only when gDBType equals 0. For any other gDBType they fall out of the If and
' return the type's default value, 0 or False. Exceptions are rethrown to the caller.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports GarviLin.Entity
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Public Class HoaDonDienTuViettelCauHinh_DAL
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Has no gDBType check, so it runs the list procedure whatever gDBType holds and returns the
    ''' DataTable it gets back as is.
    ''' </summary>
    Public Function Load_HoaDonDienTuViettelCauHinh_List() As DataTable
        Try
            Dim objTable As DataTable
            objTable = UDB.SelectTableSP("sp_htHoaDonDienTuViettelCauHinh_Load_List")
            Return objTable
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends every field of obj to the insert procedure and returns the Integer that UDB.ExecuteSP
    ''' gives back. When gDBType is not 0 no call is made and the result is 0, which callers cannot
    ''' tell apart from a zero result from the procedure.
    ''' </summary>
    Public Function Insert_HoaDonDienTuViettelCauHinh(ByVal obj As HoaDonDienTuViettelCauHinh) As Integer
        Try
            If gDBType = 0 Then
                ' A VB array bound is the last index, so arrParam(13) holds 14 slots, one for each
                ' parameter below. Adding a field means raising the bound as well.
                Dim arrParam(13) As SqlParameter
                arrParam(0) = New SqlParameter("@LinkAPI", obj.LinkAPI)
                arrParam(1) = New SqlParameter("@UserName", obj.UserName)
                arrParam(2) = New SqlParameter("@PassWord", obj.PassWord)
                arrParam(3) = New SqlParameter("@invoiceType", obj.invoiceType)
                arrParam(4) = New SqlParameter("@templateCode", obj.templateCode)
                arrParam(5) = New SqlParameter("@invoiceSeries", obj.invoiceSeries)
                arrParam(6) = New SqlParameter("@sellerLegalName", obj.sellerLegalName)
                arrParam(7) = New SqlParameter("@sellerAddressLine", obj.sellerAddressLine)
                arrParam(8) = New SqlParameter("@sellerTaxCode", obj.sellerTaxCode)
                arrParam(9) = New SqlParameter("@sellerPhoneNumber", obj.sellerPhoneNumber)
                arrParam(10) = New SqlParameter("@sellerEmail", obj.sellerEmail)
                arrParam(11) = New SqlParameter("@sellerBankName", obj.sellerBankName)
                arrParam(12) = New SqlParameter("@sellerBankAccount", obj.sellerBankAccount)
                arrParam(13) = New SqlParameter("@Supplier", obj.Supplier)
                Return UDB.ExecuteSP("sp_htHoaDonDienTuViettelCauHinh_Insert", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Update_HoaDonDienTuViettelCauHinh(ByVal obj As HoaDonDienTuViettelCauHinh, ByVal ID As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim arrParam(14) As SqlParameter
                arrParam(0) = New SqlParameter("@ID", ID)
                arrParam(1) = New SqlParameter("@LinkAPI", obj.LinkAPI)
                arrParam(2) = New SqlParameter("@UserName", obj.UserName)
                arrParam(3) = New SqlParameter("@PassWord", obj.PassWord)
                arrParam(4) = New SqlParameter("@invoiceType", obj.invoiceType)
                arrParam(5) = New SqlParameter("@templateCode", obj.templateCode)
                arrParam(6) = New SqlParameter("@invoiceSeries", obj.invoiceSeries)
                arrParam(7) = New SqlParameter("@sellerLegalName", obj.sellerLegalName)
                arrParam(8) = New SqlParameter("@sellerAddressLine", obj.sellerAddressLine)
                arrParam(9) = New SqlParameter("@sellerTaxCode", obj.sellerTaxCode)
                arrParam(10) = New SqlParameter("@sellerPhoneNumber", obj.sellerPhoneNumber)
                arrParam(11) = New SqlParameter("@sellerEmail", obj.sellerEmail)
                arrParam(12) = New SqlParameter("@sellerBankName", obj.sellerBankName)
                arrParam(13) = New SqlParameter("@sellerBankAccount", obj.sellerBankAccount)
                arrParam(14) = New SqlParameter("@Supplier", obj.Supplier)
                Return UDB.ExecuteSP("sp_htHoaDonDienTuViettelCauHinh_Update", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Delete_HoaDonDienTuViettelCauHinh(ByVal ID As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim arrParam(0) As SqlParameter
                arrParam(0) = New SqlParameter("@ID", ID)
                Return UDB.ExecuteSP("sp_htHoaDonDienTuViettelCauHinh_Delete", arrParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the check procedure returns at least one row for ID. Zero rows give False,
    ''' and so does a gDBType other than 0, because False is the Boolean default.
    ''' </summary>
    Public Function CheckExist_HoaDonDienTuViettelCauHinh(ByVal ID As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim arrParam(0) As SqlParameter
                arrParam(0) = New SqlParameter("@ID", ID)
                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_htHoaDonDienTuViettelCauHinh_CheckExist", arrParam)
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
