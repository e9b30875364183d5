''' <summary>
''' Plain data holders and an INI-file helper. PrintIndex pairs an integer index with a type string,
''' PageDetails pairs an index with a height, and TextCol carries one piece of text with its font,
''' color, position and style settings. None of these three classes has logic beyond storing and
''' returning its fields. IniFile reads and writes settings in INI files through the Windows
''' kernel32 profile-string functions.
''' </summary>
Public Class PrintIndex
    Private _index As Integer
    Public Property index() As Integer
        Get
            Return Me._index
        End Get
        Set(ByVal Value As Integer)
            Me._index = Value
        End Set
    End Property

    Private _Type As String
    Public Property Type() As String
        Get
            Return Me._Type
        End Get
        Set(ByVal Value As String)
            Me._Type = Value
        End Set
    End Property
End Class

Public Class PageDetails

    Private _index As Integer
    Public Property index() As Integer
        Get
            Return Me._index
        End Get
        Set(ByVal Value As Integer)
            Me._index = Value
        End Set
    End Property

    Private _height As Single
    Public Property height() As Single
        Get
            Return Me._height
        End Get
        Set(ByVal Value As Single)
            Me._height = Value
        End Set
    End Property
End Class
Public Class TextCol
    Private _printContent As String
    Public Property printContent() As String
        Get
            Return Me._printContent
        End Get
        Set(ByVal Value As String)
            Me._printContent = Value
        End Set
    End Property
    Private _fontName As String
    Public Property fontName() As String
        Get
            Return Me._fontName
        End Get
        Set(ByVal Value As String)
            Me._fontName = Value
        End Set
    End Property
    Private _fontSize As Integer
    Public Property fontSize() As Integer
        Get
            Return Me._fontSize
        End Get
        Set(ByVal Value As Integer)
            Me._fontSize = Value
        End Set
    End Property

    Private _foreColor As String
    Public Property foreColor() As String

        Get
            Return Me._foreColor
        End Get
        Set(ByVal Value As String)
            Me._foreColor = Value
        End Set
    End Property

    Private _CurrentX As Single
    Public Property CurrentX() As Single

        Get
            Return Me._CurrentX
        End Get
        Set(ByVal Value As Single)
            Me._CurrentX = Value
        End Set
    End Property

    Private _CY As Single
    Public Property CY() As Single

        Get
            Return Me._CY
        End Get
        Set(ByVal Value As Single)
            Me._CY = Value
        End Set
    End Property

    ''' <summary>
    ''' The style settings fontBold, fontUnderLine, fontItalic and fontStrikethru are Integers, so
    ''' any integer is accepted; nothing here limits them to on/off values.
    ''' </summary>
    Private _fontBold As Integer

    Public Property fontBold() As Integer
        Get
            Return Me._fontBold
        End Get
        Set(ByVal Value As Integer)
            Me._fontBold = Value
        End Set
    End Property
    Private _fontUnderLine As Integer

    Public Property fontUnderLine() As Integer
        Get
            Return Me._fontUnderLine
        End Get
        Set(ByVal Value As Integer)
            Me._fontUnderLine = Value
        End Set
    End Property

    Private _fontItalic As Integer

    Public Property fontItalic() As Integer
        Get
            Return Me._fontItalic
        End Get
        Set(ByVal Value As Integer)
            Me._fontItalic = Value
        End Set
    End Property

    Private _fontStrikethru As Integer

    Public Property fontStrikethru() As Integer
        Get
            Return Me._fontStrikethru
        End Get
        Set(ByVal Value As Integer)
            Me._fontStrikethru = Value
        End Set
    End Property
    Private _Idx As Integer

    Public Property Idx() As Integer

        Get
            Return Me._Idx
        End Get
        Set(ByVal Value As Integer)
            Me._Idx = Value
        End Set
    End Property
End Class
Public Class IniFile

    ''' <summary>
    ''' The W aliases with Declare Unicode pass all strings as UTF-16, so non-ASCII section names,
    ''' keys and values are not converted to the ANSI code page.
    ''' </summary>
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Under the Windows API, passing Nothing as ParamName removes the whole section, and passing
    ''' Nothing as ParamVal removes just that key. The integer result of the call is stored in
    ''' Result and not returned.
    ''' </summary>
    Public Sub writeIni(ByVal iniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamVal As String)
        Dim Result As Integer = WritePrivateProfileString(Section, ParamName, ParamVal, iniFileName)
    End Sub

    Public Function ReadIni(ByVal IniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamDefault As String) As String
        Dim strTemp As String
        Dim intNum As Long
        ' GetPrivateProfileString writes into this string's buffer, so the buffer must be
        ' allocated first. A 1024-character buffer holds at most 1023 characters plus the
        ' terminating null, and longer values are cut short.
        strTemp = Space$(1024)
        ' If the section or key is missing, the function copies ParamDefault into the buffer
        ' instead and returns that string's length. Either way, the count excludes the terminating
        ' null.
        intNum = GetPrivateProfileString(Section, ParamName, ParamDefault, strTemp, Len(strTemp), IniFileName)
        ' Trimming to the returned count drops the null terminator and the leftover padding
        ' spaces. For example, a stored value "abc" gives intNum = 3, so the result is "abc"
        ' rather than "abc" followed by a null and 1020 spaces.
        ReadIni = Left$(strTemp, intNum)
    End Function
End Class
