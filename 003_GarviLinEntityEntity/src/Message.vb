' Holds one message as seven values: an Integer ID, Title and Content strings, FromUser and ToUser
' names, a SendDate and a Viewed flag. The class only stores these values. Stamping the date or
' marking a message viewed is left to callers, who do it through the setters.
Imports System

Public Class Message
#Region "Declare"
    Private mID As Integer = 0
    Private mTitle As String = ""
    Private mContent As String = ""
    Private mFromUser As String = ""
    Private mToUser As String = ""
    ''' <summary>
    ''' mSendDate has no initializer, so until it is set SendDate reports the Date default of 1
    ''' January 0001.
    ''' </summary>
    Private mSendDate As Date
    ''' <summary>
    ''' mViewed starts False, and nothing in the class changes it, so a caller must assign Viewed
    ''' explicitly.
    ''' </summary>
    Private mViewed As Boolean = False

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


    Public Property Title() As String
        Get
            Return mTitle
        End Get
        Set(ByVal value As String)
            mTitle = value
        End Set
    End Property


    Public Property Content() As String
        Get
            Return mContent
        End Get
        Set(ByVal value As String)
            mContent = value
        End Set
    End Property


    Public Property FromUser() As String
        Get
            Return mFromUser
        End Get
        Set(ByVal value As String)
            mFromUser = value
        End Set
    End Property


    Public Property ToUser() As String
        Get
            Return mToUser
        End Get
        Set(ByVal value As String)
            mToUser = value
        End Set
    End Property


    Public Property SendDate() As Date
        Get
            Return mSendDate
        End Get
        Set(ByVal value As Date)
            mSendDate = value
        End Set
    End Property


    Public Property Viewed() As Boolean
        Get
            Return mViewed
        End Get
        Set(ByVal value As Boolean)
            mViewed = value
        End Set
    End Property

#End Region
End Class
