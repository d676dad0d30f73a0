' Lists the five states a screen can be in.
Namespace IxdaRio
Public Enum ScreenState
    Active
    ShutDown
    Hidden
    Special
    Frozen
End Enum
End Namespace
