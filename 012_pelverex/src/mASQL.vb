' Stores dates as UTC tick counts and turns those counts back into local time when restoring them.
Option Strict On

Public Module mASQL

    Public Function ASQLSaveDate(ByVal mydate As Date) As Int64

        Return mydate.ToUniversalTime().Ticks

    End Function

    Public Function ASQLRestoreDate(ByVal value As Int64) As Date

        Return New DateTime(value).ToLocalTime()

    End Function

End Module
