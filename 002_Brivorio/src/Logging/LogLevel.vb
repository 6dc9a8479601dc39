' Byte-backed levels with gaps at 3 and 7. Trace2 is lowest and Fatal is highest.
Namespace Logging
Public Enum LogLevel As Byte
    Trace2 = 0
    Trace = 1
    Debug = 2
    Information = 4
    Notice = 5
    Warning = 6
    [Error] = 8
    Critical = 9
    Fatal = 10
End Enum
End Namespace
