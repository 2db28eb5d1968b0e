''' <summary>
''' Choices offered to the designer for TextBoxF: when its frame is drawn, which input language
''' focus switches to, and focus colours stored as packed ARGB integers that TextBoxF turns into
''' colours with Color.FromArgb.
''' </summary>
Public Enum BorderBehaviorEnumModes
    None = 0
    OnFocus = 1
    Always = 2
End Enum
Public Enum BackColorEnumModes
    Custom = -2
    Transparent = 16777215
    White = -1
    WhiteSmoke = -657931
    SeaShell = -2578
    Honeydew = -983056
    LightYellow = -32
    LavenderBlush = -3851
    LightCyan = -2031617
    GhostWhite = -460545
    Black = -16777216

End Enum
Public Enum ForeColorEnumModes
    Custom = -2
    Transparent = 16777215
    White = -1
    Black = -16777216
    Red = -65536
    Aqua = -16711681
    Blue = -16776961
    DarkOrange = -29696
    Magenta = -65281
    Silver = -4144960
    Yellow = -256
End Enum
Public Enum LanguageEnumModes
    None = 0
    Persian = 1
    English = 2
End Enum
