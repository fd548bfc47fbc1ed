''' <summary>
''' Keeps values shared by the whole process in Shared fields behind Shared read/write properties,
''' so any code reads and writes the one copy without creating an instance. Nothing here assigns
''' them: the String and DataRow fields stay Nothing and the Integer fields stay 0 until a caller
''' sets them, so readers cannot count on a value before that. The getters and setters only copy the
''' value, with no validation or change notice.
''' </summary>
Public Class ClsRootProperty

    ''' <summary>
    ''' APPLICATIONPATHS and APPLICATIONWORKFOLDERPATHS hold plain strings; no trailing separator or
    ''' existence check is applied here.
    ''' </summary>
    Private Shared m_ApplicationPaths As String
    Public Shared Property APPLICATIONPATHS() As String
        '設定されたプロパティ値を返します
        Get
            APPLICATIONPATHS = m_ApplicationPaths
        End Get
        '値をプロパティに設定します
        Set(ByVal value As String)
            m_ApplicationPaths = value
        End Set
    End Property

    Private Shared m_ApplicationWorkFolderPaths As String
    Public Shared Property APPLICATIONWORKFOLDERPATHS() As String
        '設定されたプロパティ値を返します
        Get
            APPLICATIONWORKFOLDERPATHS = m_ApplicationWorkFolderPaths
        End Get
        '値をプロパティに設定します
        Set(ByVal value As String)
            m_ApplicationWorkFolderPaths = value
        End Set
    End Property

    Private Shared m_LoginID As String
    Public Shared Property LOGINID() As String
        '設定されたプロパティ値を返します
        Get
            LOGINID = m_LoginID
        End Get
        '値をプロパティに設定します
        Set(ByVal value As String)
            m_LoginID = value
        End Set
    End Property

    ''' <summary>
    ''' AUTHORITY_USER, AUTHORITY_PC and AUTHORITY are three independent fields; setting one leaves
    ''' the others unchanged.
    ''' </summary>
    Private Shared m_Authority_User As Integer
    Public Shared Property AUTHORITY_USER() As Integer
        '設定されたプロパティ値を返します
        Get
            AUTHORITY_USER = m_Authority_User
        End Get
        '値をプロパティに設定します
        Set(ByVal value As Integer)
            m_Authority_User = value
        End Set
    End Property

    Private Shared m_Authority_PC As Integer
    Public Shared Property AUTHORITY_PC() As Integer
        '設定されたプロパティ値を返します
        Get
            AUTHORITY_PC = m_Authority_PC
        End Get
        '値をプロパティに設定します
        Set(ByVal value As Integer)
            m_Authority_PC = value
        End Set
    End Property

    Private Shared m_Authority As Integer
    Public Shared Property AUTHORITY() As Integer
        '設定されたプロパティ値を返します
        Get
            AUTHORITY = m_Authority
        End Get
        '値をプロパティに設定します
        Set(ByVal value As Integer)
            m_Authority = value
        End Set
    End Property

    Private Shared m_SyainCd As Integer
    Public Shared Property SYAINCD() As Integer
        '設定されたプロパティ値を返します
        Get
            SYAINCD = m_SyainCd
        End Get
        '値をプロパティに設定します
        Set(ByVal value As Integer)
            m_SyainCd = value
        End Set
    End Property

    Private Shared m_SyainName As String
    Public Shared Property SYAINNAME() As String
        '設定されたプロパティ値を返します
        Get
            SYAINNAME = m_SyainName
        End Get
        '値をプロパティに設定します
        Set(ByVal value As String)
            m_SyainName = value
        End Set
    End Property

    ''' <summary>
    ''' The property is spelled MACADDRES while its field is m_MacAddress; callers must use the
    ''' property name as written.
    ''' </summary>
    Private Shared m_MacAddress As String
    Public Shared Property MACADDRES() As String
        '設定されたプロパティ値を返します
        Get
            MACADDRES = m_MacAddress
        End Get
        '値をプロパティに設定します
        Set(ByVal value As String)
            m_MacAddress = value
        End Set
    End Property

    ''' <summary>
    ''' LOGINSTDATE and LOGINSTTIME are plain Integers, not a DateTime; any range or format is left
    ''' to the code that sets them.
    ''' </summary>
    Private Shared m_loginStdate As Integer
    Public Shared Property LOGINSTDATE() As Integer
        '設定されたプロパティ値を返します
        Get
            LOGINSTDATE = m_loginStdate
        End Get
        '値をプロパティに設定します
        Set(ByVal value As Integer)
            m_loginStdate = value
        End Set
    End Property

    Private Shared m_loginSttime As Integer
    Public Shared Property LOGINSTTIME() As Integer
        '設定されたプロパティ値を返します
        Get
            LOGINSTTIME = m_loginSttime
        End Get
        '値をプロパティに設定します
        Set(ByVal value As Integer)
            m_loginSttime = value
        End Set
    End Property

    ''' <summary>
    ''' DataRow is a reference type, so the getter hands out the same row object that was set, and
    ''' edits made through it are seen by every other reader.
    ''' </summary>
    Private Shared m_s_system As DataRow
    Public Shared Property oSYSTEM() As DataRow
        '設定されたプロパティ値を返します
        Get
            oSYSTEM = m_s_system
        End Get
        '値をプロパティに設定します
        Set(ByVal value As DataRow)
            m_s_system = value
        End Set
    End Property


End Class
