''' <summary>
''' Exposes a read-write pitch bend modulation amount as a Single.
''' </summary>
Public Interface IBendable

    Property PitchBendModulation() As Single

End Interface
