''' <summary>
''' Holds the point-of-sale settings: database server, port, database, login, language, customer,
''' price code, location and a stock-alert flag. All of them are fixed once by the constructor,
''' which also builds the connection string from them, and read-only properties return them
''' afterwards. The class is serializable so it can be written to a settings file. When that file is
''' read back with BinaryFormatter, the nested Binder limits which type may be created.
''' </summary>
<Serializable()>
Public Class clsPOSConfiguration
    Private cServer As String
    Private cDataSource As String
    Private cPort As Integer
    Private cDatabase As String
    Private cUsername As String
    Private cPassword As String
    ''' <summary>
    ''' Built only in the constructor and never rebuilt, because no field has a setter.
    ''' </summary>
    Private cConnString As String
    Private cLanguageID As String
    Private cLanguageName As String
    Private cCustomerID As String
    Private cCustomerName As String
    Private cPriceCode As String
    Private cLocationID As String
    Private cNoStockAlert As Boolean

    Public Sub New(ByVal Serv As String, ByVal DS As String, ByVal Port As Integer, ByVal DB As String, ByVal Uname As String, ByVal Pwd As String, ByVal LangID As String, ByVal LangName As String, ByVal CustID As String, ByVal CustName As String, ByVal PCode As String, ByVal LocID As String, ByVal NoStockAlert As Boolean)
        cServer = Serv
        cDataSource = DS
        cPort = Port
        cDatabase = DB
        cUsername = Uname
        cPassword = Pwd
        cLanguageID = LangID
        cLanguageName = LangName
        cCustomerID = CustID
        cCustomerName = CustName
        cPriceCode = PCode
        cLocationID = LocID
        cNoStockAlert = NoStockAlert

        ' Only the server, port, database, user and password enter the string; the data source,
        ' language, customer, price code, location and alert values do not. For example, server
        ' "pos1", port 3306 and database "shop" begin the string as
        ' "Server=pos1;Port=3306;Database=shop;".
        cConnString = ""
        cConnString &= "Server=" & cServer & ";"
        ' The integer port is turned into text by the concatenation itself.
        cConnString &= "Port=" & cPort & ";"
        cConnString &= "Database=" & cDatabase & ";"
        cConnString &= "Uid=" & cUsername & ";"
        cConnString &= "Pwd=" & cPassword & ";"
        cConnString &= "Allow User Variables=True;"
        ' With this off, procedure parameters are sent as given rather than checked against the definition.
        cConnString &= "charset=utf8;CheckParameters=False;"
    End Sub

    Public ReadOnly Property Server As String
        Get
            Return cServer
        End Get
    End Property

    Public ReadOnly Property DataSourceName As String
        Get
            Return cDataSource
        End Get
    End Property

    ''' <summary>
    ''' The port is stored as an Integer but handed out as text, so 3306 comes back as "3306".
    ''' </summary>
    Public ReadOnly Property Port As String
        Get
            Return CStr(cPort)
        End Get
    End Property

    Public ReadOnly Property Database As String
        Get
            Return cDatabase
        End Get
    End Property

    Public ReadOnly Property Username As String
        Get
            Return cUsername
        End Get
    End Property

    Public ReadOnly Property Password As String
        Get
            Return cPassword
        End Get
    End Property

    Public ReadOnly Property ConnectionString As String
        Get
            Return cConnString
        End Get
    End Property

    Public ReadOnly Property LanguageID As String
        Get
            Return cLanguageID
        End Get
    End Property

    Public ReadOnly Property LanguageName As String
        Get
            Return cLanguageName
        End Get
    End Property

    Public ReadOnly Property CustomerID As String
        Get
            Return cCustomerID
        End Get
    End Property

    Public ReadOnly Property CustomerName As String
        Get
            Return cCustomerName
        End Get
    End Property

    Public ReadOnly Property PriceCode As String
        Get
            Return cPriceCode
        End Get
    End Property

    Public ReadOnly Property LocationID As String
        Get
            Return cLocationID
        End Get
    End Property

    Public ReadOnly Property NoStockAlert As Boolean
        Get
            Return cNoStockAlert
        End Get
    End Property

    ''' <summary>
    ''' Lets BinaryFormatter build this class alone when it reads the settings file back, so a
    ''' replaced file cannot make it build any other type.
    ''' </summary>
    Public Class Binder
        Inherits Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            ' Only the full type name is compared and assemblyName is ignored, so this class still
            ' binds if its assembly name differs.
            If typeName = GetType(clsPOSConfiguration).FullName Then Return GetType(clsPOSConfiguration)
            ' Any other type name throws, which stops the whole read instead of returning a partly
            ' built object.
            Throw New Runtime.Serialization.SerializationException("The settings file holds an unexpected type: " & typeName)
        End Function
    End Class
End Class
