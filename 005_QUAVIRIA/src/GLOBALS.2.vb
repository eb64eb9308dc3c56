''' <summary>
''' Shared enumerations: fetch-or-read choice, display digit count, continuous run state and
''' top-level program states.
''' </summary>
Public Enum FETCH_READ
    FETCH
    READ
End Enum
Public Enum DISPLSAY_RESOLUTION
    Digits_0
    Digits_1
    Digits_2
    Digits_3
End Enum
Public Enum CONTINUOUS_MEASUREMENTS
    RUNNING
    STOPPED
End Enum

Public Enum GRAND_STATES
    STARTUP
    SHUTDOWN
    NORMAL
    RO
    UOP
    TRACE
    SWEEP
End Enum
