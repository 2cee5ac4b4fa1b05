''' <summary>
''' Phases of the clean-in-place sequence manager that clsB310Loop checks against the sequencer's
''' one-based CurrentPhase. The sterilize and pressure-hold sequences number their phases from 1
''' and have neither phase, so these values lie below that range.
''' </summary>
Public Module SeqMgr
    Public Enum Phase
        IDLESDC = 0
        CIPSDC = -1
    End Enum
End Module
