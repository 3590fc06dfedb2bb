' Groups a nested enumeration of start and end time command kinds.
Imports Microsoft.VisualBasic
Imports System

Public Class PlayerControlTypes

    Enum GenericCommandTypes
        StartTime
        EndTime
    End Enum

End Class
