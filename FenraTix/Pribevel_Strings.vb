''' <summary>
''' Holds one shared PribevelStrings instance, StringSlots, for project-wide use.
''' </summary>
Module Pribevel_Strings

    ' =================================================
    '     STRINGS
    ' =================================================
    Friend StringSlots As New PribevelStrings

End Module
