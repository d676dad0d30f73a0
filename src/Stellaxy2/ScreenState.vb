' The states a screen can be in; both screens shown start Active.
Namespace Stellaxy2
Public Enum ScreenState
    Active
    ShutDown
    Hidden
    Special
    Frozen
End Enum
End Namespace
