' Severity levels for log entries, from Debug up to Exception.
Namespace GeneralTools.DebugLogV2
Public Enum LogLevel
    Debug
    Info
    Warning
    [Exception]
End Enum


End Namespace
