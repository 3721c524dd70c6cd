''' <summary>
''' Chooses between polyphonic and monophonic voice allocation.
''' </summary>
Public Enum PolyMode

    Polyphonic

    Monophonic

End Enum
