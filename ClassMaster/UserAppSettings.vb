Imports System.Configuration
Imports ClassMaster.Runtime
Imports ClassMaster.Services

''' <summary>
''' The program's per-user settings. TestingAssemblies is not kept here: it reads and writes the
''' runtime's UserSettings, where the Options dialog saves the assembly list through
''' IConfigurationService, so both always see one value.
''' </summary>
Public Class UserAppSettings
    Inherits ApplicationSettingsBase

    ''' <summary>
    ''' The indexer key must match the property name exactly, since ApplicationSettingsBase finds
    ''' each setting by that name; the tester form passes this flag to each node search it makes.
    ''' </summary>
    <UserScopedSetting(), DefaultSettingValue("False")> _
    Public Property GroupByNamespace() As Boolean
        Get
            Return CBool(Me("GroupByNamespace"))
        End Get
        Set(ByVal value As Boolean)
            Me("GroupByNamespace") = value
        End Set
    End Property

    ''' <summary>
    ''' Colors are kept as names, defaulting to "Window" and "WindowText"; nothing here converts
    ''' them to Color values.
    ''' </summary>
    <UserScopedSetting(), DefaultSettingValue("Window")> _
    Public Property BackgroundColor() As String
        Get
            Return CStr(Me("BackgroundColor"))
        End Get
        Set(ByVal value As String)
            Me("BackgroundColor") = value
        End Set
    End Property

    <UserScopedSetting(), DefaultSettingValue("WindowText")> _
    Public Property FontColor() As String
        Get
            Return CStr(Me("FontColor"))
        End Get
        Set(ByVal value As String)
            Me("FontColor") = value
        End Set
    End Property

    <UserScopedSetting(), DefaultSettingValue("Microsoft Sans Serif")> _
    Public Property FontName() As String
        Get
            Return CStr(Me("FontName"))
        End Get
        Set(ByVal value As String)
            Me("FontName") = value
        End Set
    End Property

    ''' <summary>
    ''' The default text "8" is converted to the Integer property type, so a new profile reads 8.
    ''' </summary>
    <UserScopedSetting(), DefaultSettingValue("8")> _
    Public Property FontSize() As Integer
        Get
            Return CInt(Me("FontSize"))
        End Get
        Set(ByVal value As Integer)
            Me("FontSize") = value
        End Set
    End Property

    <UserScopedSetting(), DefaultSettingValue("False")> _
    Public Property SaveLastExecute() As Boolean
        Get
            Return CBool(Me("SaveLastExecute"))
        End Get
        Set(ByVal value As Boolean)
            Me("SaveLastExecute") = value
        End Set
    End Property

    ''' <summary>
    ''' ProcessTestResults reads this to decide whether each non-Nothing output is also saved to the
    ''' clipboard service.
    ''' </summary>
    <UserScopedSetting(), DefaultSettingValue("False")> _
    Public Property SaveOutputToClipboard() As Boolean
        Get
            Return CBool(Me("SaveOutputToClipboard"))
        End Get
        Set(ByVal value As Boolean)
            Me("SaveOutputToClipboard") = value
        End Set
    End Property

    ''' <summary>
    ''' With no DefaultSettingValue, this reads Nothing until first set, and CStr passes Nothing
    ''' through.
    ''' </summary>
    <UserScopedSetting()> _
    Public Property LastExecute() As String
        Get
            Return CStr(Me("LastExecute"))
        End Get
        Set(ByVal value As String)
            Me("LastExecute") = value
        End Set
    End Property

    ''' <summary>
    ''' Also has no default, so the array is Nothing, not empty, until assigned.
    ''' </summary>
    <UserScopedSetting()> _
    Public Property Favorites() As String()
        Get
            Return CType(Me("Favorites"), String())
        End Get
        Set(ByVal value As String())
            Me("Favorites") = value
        End Set
    End Property

    <UserScopedSetting()> _
    Public Property MainWindow() As Screen
        Get
            Return CType(Me("MainWindow"), Screen)
        End Get
        Set(ByVal value As Screen)
            Me("MainWindow") = value
        End Set
    End Property

    ''' <summary>
    ''' SaveFavoritesWindow fills this with the favorites dialog's size and position as text and a
    ''' maximized flag.
    ''' </summary>
    <UserScopedSetting()> _
    Public Property FavsWindow() As Screen
        Get
            Return CType(Me("FavsWindow"), Screen)
        End Get
        Set(ByVal value As Screen)
            Me("FavsWindow") = value
        End Set
    End Property

    <UserScopedSetting(), DefaultSettingValue("-1")> _
    Public Property FavsSortColumn() As Integer
        Get
            Return CInt(Me("FavsSortColumn"))
        End Get
        Set(ByVal value As Integer)
            Me("FavsSortColumn") = value
        End Set
    End Property

    ''' <summary>
    ''' The default text "None" is parsed by enum member name into SortOrder.None, which goes with
    ''' FavsSortColumn's default of -1.
    ''' </summary>
    <UserScopedSetting(), DefaultSettingValue("None")> _
    Public Property FavsSortDirection() As SortOrder
        Get
            Return CType(Me("FavsSortDirection"), SortOrder)
        End Get
        Set(ByVal value As SortOrder)
            Me("FavsSortDirection") = value
        End Set
    End Property

    Public Property TestingAssemblies() As String
        Get
            ' Nothing is cached here: each get or set looks the service up again through
            ' RuntimeSettings.
            Return RuntimeSettings().TestingAssemblies
        End Get
        Set(ByVal value As String)
            RuntimeSettings().TestingAssemblies = value
        End Set
    End Property

    ''' <summary>
    ''' Mono's settings provider writes a setting still at its default as empty text, which then
    ''' reads back empty; storing every value explicitly keeps the defaults.
    ''' </summary>
    Public Overrides Sub Save()
        For Each setting As SettingsProperty In Properties
            ' Assigning the value just read marks the setting as explicitly set, so the base Save
            ' writes it even when it equals the default.
            Me(setting.Name) = Me(setting.Name)
        Next
        ' The program's settings are written first, so if the base Save throws, the runtime's
        ' UserSettings are not saved either.
        MyBase.Save()
        RuntimeSettings().Save()
    End Sub

    ''' <summary>
    ''' A new ClassMasterRuntime is made on every call; if GetService returns Nothing, the CType
    ''' gives Nothing and the GetUserSettings call throws NullReferenceException.
    ''' </summary>
    Private Shared Function RuntimeSettings() As UserSettings
        Dim service As IUserSettingsService = CType(New ClassMasterRuntime().GetService(GetType(IUserSettingsService)), IUserSettingsService)
        Return service.GetUserSettings()
    End Function
End Class
