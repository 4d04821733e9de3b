''' <summary>
''' Values 0 to 3; an unset field defaults to NichtDefiniert, value 0.
''' </summary>
Public Enum TypMWSTArt
    NichtDefiniert = 0
    Halb = 1
    Voll = 2
    Ohne = 3
End Enum
