' Holds application-wide state shared through module members: folder paths under the executable's
' directory, a palette of form and button colours, the current input-language state and common
' string constants. It also declares the Win32 keyboard-layout call that modTools uses.
Imports Microsoft.VisualBasic.CompilerServices
Module modComonDefs


    ''' <summary>
    ''' The Alias binds to the ANSI entry point, so the layout ID is marshalled as an ANSI string;
    ''' the Integer returned is the layout handle, or zero on failure.
    ''' </summary>
    Public Declare Function LoadKeyboardLayout Lib "user32" Alias "LoadKeyboardLayoutA" (ByVal pwszKLID As String, ByVal flags As Integer) As Integer

    Public appPath As String = My.Application.Info.DirectoryPath.Trim
    Public appEXEname As String = My.Application.Info.AssemblyName.Trim
    Public TempPath As String = My.Computer.FileSystem.SpecialDirectories.Temp.Trim

    ''' <summary>
    ''' Folder paths end with a backslash so callers can append a file name directly.
    ''' </summary>
    Public DataPath As String = appPath & "\DATA\"
    Public HelpPath As String = appPath & "\HELP\"

    Public ImagePath As String = appPath & "\IMAGES\"
    Public ReportPath As String = appPath & "\REPORT\"

    Public DateSeprator As Char = "/"

    Public ColorAquaViolet As Color = Color.FromArgb(245, 245, 255)
    Public ColorViolet As Color = Color.FromArgb(123, 123, 192)
    Public ColorLightViolet As Color = Color.FromArgb(125, 138, 242)
    Public ColorDarkViolet As Color = Color.FromArgb(76, 86, 152)
    Public ColorDarkGreen As Color = Color.FromArgb(27, 96, 36)
    Public ColorPurple As Color = Color.FromArgb(128, 64, 64)
    Public ColorBrown As Color = Color.FromArgb(132, 93, 93)
    Public ColorAquaBrown As Color = Color.FromArgb(236, 231, 241)

    Public ForeColorButtons As Color = Color.White
    ''' <summary>
    ''' Module fields initialise in declaration order, so ColorDarkViolet must stay declared above
    ''' this line, or this copy gets an empty colour.
    ''' </summary>
    Public BackColorButtons As Color = ColorDarkViolet

    Public ForeColorForms As Color = Color.Black
    Public BackColorForms As Color = ColorAquaViolet

    Public LanguageState As String
    Public LanguageIcon As System.Drawing.Image

    Public LanguageMode As LanguageEnumModes

    Public Structure FBColors
        Dim ForeColor As Color
        Dim BackColor As Color
    End Structure


    Public Const NullString As String = ""
    Public Const quotes As Char = Chr(34)
    Public Const Comma As String = ","
    Public Const ComaSpc As String = ", "

    Public Const DefaultErrorText As String = "این کنترل نباید خالی باشد ! لطفا دقت کنید"

    Public Const DefColumn As String = "DefColumn"
    Public Const DefFindStr As String = "DefFindStr"


End Module
