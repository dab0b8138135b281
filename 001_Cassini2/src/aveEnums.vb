''' <summary>
''' These values are positions 0 to 3; Max is their count.
''' </summary>
Public Enum InfoOptions As UInteger
    ' Option bits (in case we add something)
    ShowInInform = 0 'Show this parameter in Inform if there are some info
    Reserved = 1 'Reserved
    ShowInSupported = 2 'Show this parameter in Inform==Supported
    TypeOfValue = 3 'Type of value
    Max = 4
End Enum

''' <summary>
''' Members number 0 to 6 in order; Max equals 7, their count.
''' </summary>
Public Enum StreamKind As UInteger
    General
    Visual
    Audio
    Text
    Chapters
    Image
    Menu
    Max
End Enum

''' <summary>
''' Bit flags that may be combined; FileOption_Max equals both bits set.
''' </summary>
Public Enum FileOptions As UInteger
    FileOption_Nothing = 0
    FileOption_Recursive = &H1
    FileOption_CloseAll = &H2
    FileOption_Max = &H3
End Enum

Public Enum InfoKind As UInteger
    Name 'Name of the parameter
    Text 'Value of the parameter, if known
    Measure 'Unit of the parameter, if relevant
    Options 'See InfoOptions enum
    NameText 'Option: show the Nth Name instead of the Nth Value
    MeasureText 'Option: show the unit with Measure
    Info 'More information about this parameter
    HowTo 'How this parameter is supported, could be like "R" or "read/write", data format is free
    Max
End Enum
