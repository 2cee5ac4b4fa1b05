''' <summary>
''' Output device kinds and gas-mix mode of a gas loop as the gauge compares them with the loop's
''' OutputADevice and the unit's GasMixMode.
''' </summary>
Public Class clsB310ICIB
    Public Enum eDevice
        meValve = 0
        meMFC = 1
        meIntMixer = 2
    End Enum

    Public Enum eGasMixMode
        meMixModeSmp = 0
    End Enum
End Class
