' Gathers fifteen configuration values for one record: an Integer ID, a LinkAPI string, a user
' name and password, invoiceType with template and series codes, seven seller strings and a
' Supplier string. Each property is a plain read/write pair over its field, with no checking,
' trimming or formatting, so whatever a caller loads comes back unchanged. Integer fields default
' to 0 and all the others to the empty string.
Imports System

Public Class HoaDonDienTuViettelCauHinh
#Region "Declare"
    Private mID As Integer = 0
    ''' <summary>
    ''' LinkAPI is kept as a raw String and is not parsed as a URI here, so a malformed value only
    ''' shows up where other code uses it.
    ''' </summary>
    Private mLinkAPI As String = ""
    Private mUserName As String = ""
    ''' <summary>
    ''' PassWord is held as a plain String and returned exactly as it was set; neither the getter
    ''' nor the setter transforms it.
    ''' </summary>
    Private mPassWord As String = ""
    ''' <summary>
    ''' Apart from ID, invoiceType is the only Integer here. Its default of 0 means a new instance
    ''' carries type 0 until a caller assigns another value.
    ''' </summary>
    Private minvoiceType As Integer = 0
    Private mtemplateCode As String = ""
    Private minvoiceSeries As String = ""
    Private msellerLegalName As String = ""
    Private msellerAddressLine As String = ""
    ''' <summary>
    ''' sellerTaxCode, sellerPhoneNumber and sellerBankAccount are Strings rather than numbers, so
    ''' leading zeros and any separators are kept exactly as entered.
    ''' </summary>
    Private msellerTaxCode As String = ""
    Private msellerPhoneNumber As String = ""
    Private msellerEmail As String = ""
    Private msellerBankName As String = ""
    Private msellerBankAccount As String = ""
    ''' <summary>
    ''' Supplier is a free String, and this class enforces no fixed set of allowed values for it.
    ''' </summary>
    Private mSupplier As String = ""

#End Region

#Region "Properties"
    Public Property ID() As Integer
        Get
            Return mID
        End Get
        Set(ByVal value As Integer)
            mID = value
        End Set
    End Property


    Public Property LinkAPI() As String
        Get
            Return mLinkAPI
        End Get
        Set(ByVal value As String)
            mLinkAPI = value
        End Set
    End Property


    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal value As String)
            mUserName = value
        End Set
    End Property


    Public Property PassWord() As String
        Get
            Return mPassWord
        End Get
        Set(ByVal value As String)
            mPassWord = value
        End Set
    End Property


    Public Property invoiceType() As Integer
        Get
            Return minvoiceType
        End Get
        Set(ByVal value As Integer)
            minvoiceType = value
        End Set
    End Property


    Public Property templateCode() As String
        Get
            Return mtemplateCode
        End Get
        Set(ByVal value As String)
            mtemplateCode = value
        End Set
    End Property


    Public Property invoiceSeries() As String
        Get
            Return minvoiceSeries
        End Get
        Set(ByVal value As String)
            minvoiceSeries = value
        End Set
    End Property


    Public Property sellerLegalName() As String
        Get
            Return msellerLegalName
        End Get
        Set(ByVal value As String)
            msellerLegalName = value
        End Set
    End Property


    Public Property sellerAddressLine() As String
        Get
            Return msellerAddressLine
        End Get
        Set(ByVal value As String)
            msellerAddressLine = value
        End Set
    End Property


    Public Property sellerTaxCode() As String
        Get
            Return msellerTaxCode
        End Get
        Set(ByVal value As String)
            msellerTaxCode = value
        End Set
    End Property


    Public Property sellerPhoneNumber() As String
        Get
            Return msellerPhoneNumber
        End Get
        Set(ByVal value As String)
            msellerPhoneNumber = value
        End Set
    End Property


    Public Property sellerEmail() As String
        Get
            Return msellerEmail
        End Get
        Set(ByVal value As String)
            msellerEmail = value
        End Set
    End Property


    Public Property sellerBankName() As String
        Get
            Return msellerBankName
        End Get
        Set(ByVal value As String)
            msellerBankName = value
        End Set
    End Property


    Public Property sellerBankAccount() As String
        Get
            Return msellerBankAccount
        End Get
        Set(ByVal value As String)
            msellerBankAccount = value
        End Set
    End Property


    Public Property Supplier() As String
        Get
            Return mSupplier
        End Get
        Set(ByVal value As String)
            mSupplier = value
        End Set
    End Property

#End Region
End Class
