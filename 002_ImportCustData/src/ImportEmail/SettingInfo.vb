' Carries the settings shared by the pages of the import wizard. Helper.Start creates one
' instance, sets GroupID and hands that same instance to every page, so values set on one page are
' read by later ones. The customer fields hold 1-based file column numbers as text: frmText3
' converts each with Convert.ToInt32 and subtracts 1. List carries loose values keyed by name,
' such as "FilePath" and "QuoteText", which frmText3 reads.
Imports QBIDDAL.Framework.WinUI
Namespace ImportEmail
Public Class SettingInfo

    Private _GroupID As String
    Private _DataSource As DataSourceType
    ''' <summary>
    ''' Created with the object, so pages can add entries without creating the table first;
    ''' assigning Nothing through List removes that guarantee.
    ''' </summary>
    Private _List As Hashtable = New Hashtable
    Private _EmailColumn As String
    Private _UserNameColumn As String

    ''' <summary>
    ''' Each of these eight fields maps to the same-named column that frmText3 builds for
    ''' sp_ImportCustData. An unset field converts to 0, becomes index -1 and leaves that column
    ''' empty; for example, "3" selects the third field of each line.
    ''' </summary>
    Private _CustomerID As String
    Private _CustomerName As String
    Private _TEL1 As String
    Private _TEL2 As String
    Private _Mobile As String
    Private _Email As String
    Private _Address1 As String
    Private _Address2 As String
    Public Property CustomerID() As String
        Get
            Return _CustomerID
        End Get
        Set(ByVal Value As String)
            _CustomerID = Value
        End Set
    End Property
    Public Property CustomerName() As String
        Get
            Return _CustomerName
        End Get
        Set(ByVal Value As String)
            _CustomerName = Value
        End Set
    End Property
    Public Property TEL1() As String
        Get
            Return _TEL1
        End Get
        Set(ByVal Value As String)
            _TEL1 = Value
        End Set
    End Property
    Public Property TEL2() As String
        Get
            Return _TEL2
        End Get
        Set(ByVal Value As String)
            _TEL2 = Value
        End Set
    End Property
    Public Property Mobile() As String
        Get
            Return _Mobile
        End Get
        Set(ByVal Value As String)
            _Mobile = Value
        End Set
    End Property
    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            _Email = Value
        End Set
    End Property
    Public Property Address1() As String
        Get
            Return _Address1
        End Get
        Set(ByVal Value As String)
            _Address1 = Value
        End Set
    End Property
    Public Property Address2() As String
        Get
            Return _Address2
        End Get
        Set(ByVal Value As String)
            _Address2 = Value
        End Set
    End Property
    Public Property GroupID() As String
        Get
            Return _GroupID
        End Get
        Set(ByVal Value As String)
            _GroupID = Value
        End Set
    End Property
    Public Property SelectDataSource() As DataSourceType
        Get
            Return _DataSource
        End Get
        Set(ByVal Value As DataSourceType)
            _DataSource = Value
        End Set
    End Property

    Public Property List() As Hashtable
        Get
            Return _List
        End Get
        Set(ByVal Value As Hashtable)
            _List = Value
        End Set
    End Property

    Public Property EmailColumn() As String
        Get
            Return _EmailColumn
        End Get
        Set(ByVal Value As String)
            _EmailColumn = Value
        End Set
    End Property

    Public Property UserNameColumn() As String
        Get
            Return _UserNameColumn
        End Get
        Set(ByVal Value As String)
            _UserNameColumn = Value
        End Set
    End Property
End Class
End Namespace
