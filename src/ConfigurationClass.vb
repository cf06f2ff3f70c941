Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

<Serializable()> _
Public Class ConfigurationClass
    ''' <summary>
    ''' Default host and port for the server settings. ResetServerSettings copies them into the
    ''' table, and the Server getter falls back to DefaultServer.
    ''' </summary>
    Private Const DefaultServer As String = "login.oscar.aol.com"
    Private Const DefaultPort As Integer = 5190
    Private Const DefaultUseTimeStamp As Boolean = True
    Private Const DefaultTimeStampFormat As String = "(%h:%m:%s)"
    Private Const DefaultMyFontSize As Integer = 10
    ''' <summary>
    ''' Used with DefaultMyFontSize and the generic sans-serif family to build the 10 point regular
    ''' default font in ResetFontSettings.
    ''' </summary>
    Private Const DefaultMyFontStyle As FontStyle = FontStyle.Regular
    ''' <summary>
    ''' A color name that ResetFontSettings resolves with Color.FromName, so it must be a known
    ''' color name to give a usable color.
    ''' </summary>
    Private Const DefaultMyFontColor As String = "Black"
    Private Const DefaultSaveAwayStatus As Boolean = False
    Private Const DefaultPlayMessageSetting As MessageSoundSettings = MessageSoundSettings.PlayUnfocused
    Private Const DefaultPlayMessageEvent As MessageSoundEvents = MessageSoundEvents.Inbound
    Private Const DefaultPlayEventSounds As Boolean = True
    Private Const DefaultPlayMessageSounds As Boolean = True
    ''' <summary>
    ''' These sound paths are relative and start with a backslash, because they are joined to
    ''' Application.StartupPath by plain string concatenation. For example, a startup path of C:\App
    ''' gives C:\App\sounds\message.wav.
    ''' </summary>
    Private Const DefaultMessageSound As String = "\sounds\message.wav"
    Private Const DefaultSigninSound As String = "\sounds\signin.wav"
    Private Const DefaultSignoutSound As String = "\sounds\signout.wav"
    Private Const DefaultLogConversations As Boolean = True
    Private Const DefaultLogEvents As Boolean = True
    ''' <summary>
    ''' A relative file name, so SaveToFile and LoadFromFile resolve it against the process's
    ''' current working directory, not the program folder.
    ''' </summary>
    Private Const DefaultConfigurationFileLocation As String = "config.dat"

    'the main settings repository
    Private ConfigTable As New Hashtable

    'Reset functions

    Sub New()
        ' Fills the table with defaults for every group except logging. ResetLogSettings is not
        ' called here, so the LogConversations and LogEvents keys stay unset until that method or
        ' their setters run.
        ResetServerSettings()
        ResetMessageSettings()
        ResetFontSettings()
        ResetAwaySettings()
        ResetSoundSettings()
    End Sub

    Public Sub ResetServerSettings()
        ConfigTable("Server") = DefaultServer
        ConfigTable("Port") = DefaultPort
    End Sub

    Public Sub ResetMessageSettings()
        ConfigTable("UseTimeStamp") = DefaultUseTimeStamp
        ConfigTable("TimeStampFormat") = DefaultTimeStampFormat
    End Sub

    Public Sub ResetFontSettings()
        ConfigTable("MyFont") = New Font(FontFamily.GenericSansSerif, DefaultMyFontSize, DefaultMyFontStyle, GraphicsUnit.Point)
        ConfigTable("MyFontColor") = Color.FromName(DefaultMyFontColor)
    End Sub

    Public Sub ResetAwaySettings()
        ConfigTable("SaveAwayStatus") = DefaultSaveAwayStatus
    End Sub

    Public Sub ResetSoundSettings()
        ConfigTable("PlayMessageSetting") = DefaultPlayMessageSetting
        ConfigTable("PlayMessageEvent") = DefaultPlayMessageEvent
        ConfigTable("PlayEventSounds") = DefaultPlayEventSounds
        ConfigTable("PlayMessageSounds") = DefaultPlayMessageSounds
        ' Built at call time from Application.StartupPath, so the stored value is an absolute path
        ' for the folder the program ran from at that time.
        ConfigTable("MessageSound") = Application.StartupPath + DefaultMessageSound
        ConfigTable("SigninSound") = Application.StartupPath + DefaultSigninSound
        ConfigTable("SignoutSound") = Application.StartupPath + DefaultSignoutSound
    End Sub

    Public Sub ResetLogSettings()
        ConfigTable("LogConversations") = DefaultLogConversations
        ConfigTable("LogEvents") = DefaultLogEvents
    End Sub

    'property accessors
    Public Property PlayMessageSounds() As Boolean
        Get
            ' If the stored value cannot be cast to Boolean, the Catch returns the default instead
            ' of throwing. The other getters that use Try follow the same pattern.
            Try
                Return DirectCast(ConfigTable("PlayMessageSounds"), Boolean)
            Catch ex As Exception
                Return DefaultPlayMessageSounds
            End Try
        End Get
        Set(ByVal Value As Boolean)
            ConfigTable("PlayMessageSounds") = Value
        End Set
    End Property

    Public Property PlayEventSounds() As Boolean
        Get
            Try
                Return DirectCast(ConfigTable("PlayEventSounds"), Boolean)
            Catch ex As Exception
                Return DefaultPlayEventSounds
            End Try
        End Get
        Set(ByVal Value As Boolean)
            ConfigTable("PlayEventSounds") = Value
        End Set
    End Property

    Public Property LogConversations() As Boolean
        Get
            Try
                Return DirectCast(ConfigTable("LogConversations"), Boolean)
            Catch ex As Exception
                Return DefaultLogConversations
            End Try
        End Get
        Set(ByVal Value As Boolean)
            ConfigTable("LogConversations") = Value
        End Set
    End Property

    Public Property LogEvents() As Boolean
        Get
            Try
                Return DirectCast(ConfigTable("LogEvents"), Boolean)
            Catch ex As Exception
                Return DefaultLogEvents
            End Try
        End Get
        Set(ByVal Value As Boolean)
            ConfigTable("LogEvents") = Value
        End Set
    End Property

    Public Property LastXY() As Point
        Get
            Try
                ' CType converts the stored value to a Point. On failure the getter returns
                ' Point.Empty (0,0), so callers get a position even when none was saved.
                Return CType(ConfigTable("LastXY"), Point)
            Catch ex As Exception
                Return Point.Empty
            End Try
        End Get
        Set(ByVal Value As Point)
            ConfigTable("LastXY") = Value
        End Set
    End Property
    Public Property LastWH() As Size
        Get
            Try
                Return CType(ConfigTable("LastWH"), Size)
            Catch ex As Exception
                Return Size.Empty
            End Try
        End Get
        Set(ByVal Value As Size)
            ConfigTable("LastWH") = Value
        End Set
    End Property
    Public Property MessageSound() As String
        Get
            Try
                Return DirectCast(ConfigTable("MessageSound"), String)
            Catch ex As Exception
                ' The fallback is rebuilt from the current startup path, the same way
                ' ResetSoundSettings builds it.
                Return Application.StartupPath + DefaultMessageSound
            End Try
        End Get
        Set(ByVal Value As String)
            ConfigTable("MessageSound") = Value
        End Set
    End Property
    Public Property SigninSound() As String
        Get
            Try
                Return DirectCast(ConfigTable("SigninSound"), String)
            Catch ex As Exception
                Return Application.StartupPath + DefaultSigninSound
            End Try
        End Get
        Set(ByVal Value As String)
            ConfigTable("SigninSound") = Value
        End Set
    End Property
    Public Property SignoutSound() As String
        Get
            Try
                Return DirectCast(ConfigTable("SignoutSound"), String)
            Catch ex As Exception
                Return Application.StartupPath + DefaultSignoutSound
            End Try
        End Get
        Set(ByVal Value As String)
            ConfigTable("SignoutSound") = Value
        End Set
    End Property
    Public Property PlayMessageSetting() As MessageSoundSettings
        Get
            Try
                ' The enum values are stored boxed in the table, so DirectCast unboxes them back
                ' to the enum type.
                Return DirectCast(ConfigTable("PlayMessageSetting"), MessageSoundSettings)
            Catch ex As Exception
                Return DefaultPlayMessageSetting
            End Try
        End Get
        Set(ByVal Value As MessageSoundSettings)
            ConfigTable("PlayMessageSetting") = Value
        End Set
    End Property
    Public Property PlayMessageEvent() As MessageSoundEvents
        Get
            Try
                Return DirectCast(ConfigTable("PlayMessageEvent"), MessageSoundEvents)
            Catch ex As Exception
                Return DefaultPlayMessageEvent
            End Try
        End Get
        Set(ByVal Value As MessageSoundEvents)
            ConfigTable("PlayMessageEvent") = Value
        End Set
    End Property

    Public Property Server() As String
        Get
            Try
                Return DirectCast(ConfigTable("Server"), String)
            Catch ex As Exception
                Return DefaultServer
            End Try
        End Get
        Set(ByVal Value As String)
            ConfigTable("Server") = Value
        End Set
    End Property

    Public Property Port() As Integer
        Get
            ' This getter and the next few have no Try, unlike the ones above. A stored value of a
            ' different type raises InvalidCastException to the caller.
            Return DirectCast(ConfigTable("Port"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ConfigTable("Port") = Value
        End Set
    End Property

    Public Property UseTimeStamp() As Boolean
        Get
            Return DirectCast(ConfigTable("UseTimeStamp"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            ConfigTable("UseTimeStamp") = Value
        End Set
    End Property

    Public Property TimeStampFormat() As String
        Get
            Return DirectCast(ConfigTable("TimeStampFormat"), String)
        End Get
        Set(ByVal Value As String)
            ConfigTable("TimeStampFormat") = Value
        End Set
    End Property


    Public ReadOnly Property TimeString() As String
        Get
            Dim temp As String

            ' Reads the raw format string from the table. Each token is then replaced by a
            ' two-digit, zero-padded value from the 24-hour clock. For example, "(%h:%m:%s)" at
            ' 9:05:07 gives "(09:05:07)". Here %m means minutes. Each Replace reads DateTime.Now
            ' again, so the three parts come from three separate clock readings.
            temp = (DirectCast(ConfigTable("TimeStampFormat"), String))
            temp = temp.Replace("%h", System.DateTime.Now.Hour.ToString.PadLeft(2, "0"c))
            temp = temp.Replace("%m", System.DateTime.Now.Minute.ToString.PadLeft(2, "0"c))
            temp = temp.Replace("%s", System.DateTime.Now.Second.ToString.PadLeft(2, "0"c))

            Return temp
        End Get
    End Property

    Public Property SaveAwayStatus() As Boolean
        Get
            Return DirectCast(ConfigTable("SaveAwayStatus"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            ConfigTable("SaveAwayStatus") = Value
        End Set
    End Property

    Public Property MyFont() As Font
        Get
            Return CType(ConfigTable("MyFont"), Font)
        End Get
        Set(ByVal Value As Font)
            'this is to keep the user from selecting a font that's too small or too large
            Select Case Value.Size
                ' Select Case tests the cases from the top, and the ranges are inclusive and share
                ' their endpoints, so the first matching range wins. For example, 31 becomes 38,
                ' 21 becomes 24, 16 becomes 18, 13 becomes 14, 11 becomes 12 and 9 becomes 10,
                ' while 12.5 becomes 12. A size below 8 or above 38 matches no case, so the stored
                ' font is left unchanged. The new font keeps the family and style but is always
                ' made in points.
                Case 31 To 38
                    ConfigTable("MyFont") = New Font(Value.FontFamily, 38, Value.Style, GraphicsUnit.Point)
                Case 21 To 31
                    ConfigTable("MyFont") = New Font(Value.FontFamily, 24, Value.Style, GraphicsUnit.Point)
                Case 16 To 21
                    ConfigTable("MyFont") = New Font(Value.FontFamily, 18, Value.Style, GraphicsUnit.Point)
                Case 13 To 16
                    ConfigTable("MyFont") = New Font(Value.FontFamily, 14, Value.Style, GraphicsUnit.Point)
                Case 11 To 13
                    ConfigTable("MyFont") = New Font(Value.FontFamily, 12, Value.Style, GraphicsUnit.Point)
                Case 9 To 11
                    ConfigTable("MyFont") = New Font(Value.FontFamily, 10, Value.Style, GraphicsUnit.Point)
                Case 8 To 9
                    ConfigTable("MyFont") = New Font(Value.FontFamily, 8, Value.Style, GraphicsUnit.Point)
            End Select
        End Set
    End Property

    Public Property MyFontColor() As Color
        Get
            ' Unboxes the stored Color. After construction or a successful load this is the value
            ' set by ResetFontSettings or by the setter.
            Return CType(ConfigTable("MyFontColor"), Color)
        End Get
        Set(ByVal Value As Color)
            ConfigTable("MyFontColor") = Value
        End Set
    End Property

    'saving and loading to file
    Public Sub SaveToFile()
        ' FileMode.Create makes a new file or truncates an existing one. The old contents are gone
        ' as soon as the stream opens, before Serialize runs.
        Dim s As New FileStream(DefaultConfigurationFileLocation, FileMode.Create)
        Dim bf As New BinaryFormatter

        Try
            ' Serializes this whole object, including ConfigTable and every value in it. The
            ' stored values must all be serializable for this call to succeed.
            bf.Serialize(s, Me)
        Finally
            ' Closing in Finally releases the file even if Serialize throws. The exception still
            ' reaches the caller.
            s.Close()
        End Try
    End Sub

    Public Shared Function LoadFromFile() As ConfigurationClass
        Try
            ' Opening with FileMode.Open throws if the file does not exist. The outer Catch turns
            ' that into a fresh default object.
            Dim s As New FileStream(DefaultConfigurationFileLocation, FileMode.Open)
            Dim bf As New BinaryFormatter

            Try
                ' Deserialization rebuilds the saved hashtable without running the constructor. A
                ' key that was never saved stays missing, so reads of it depend on each getter's
                ' fallback.
                Return DirectCast(bf.Deserialize(s), ConfigurationClass)
            Finally
                s.Close()
            End Try
        Catch ex As Exception
            ' Any failure here gives a new instance filled by the constructor's defaults. This
            ' includes a missing file, unreadable content, or an object of another type. The error
            ' is not reported to the caller.
            Return New ConfigurationClass
        End Try

    End Function
End Class
