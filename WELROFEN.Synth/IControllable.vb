' Lets an object react to a MIDI controller type and value.
Imports Midi = WELROFEN.Midi

Public Interface IControllable

    Sub ProcessControllerMessage(ByVal type As Midi.ControllerType, _
        ByVal value As Single)

End Interface
