' Pairs a layout ID with a date in two public fields.
Imports System.Data.SqlClient
Public Class LayoutDate

    ''' <summary>
    ''' Unsigned 64-bit, so negative IDs cannot be stored.
    ''' </summary>
    Public ulLayoutID As UInt64
    Public dtDate As Date

End Class
