' Gives plugins access to flags: lookup by date or id, listing over a date range, saving and
' deleting, each forwarded to the matching Common.DB call.
Imports TimeSnapperPluginAPI

Namespace TimeSnapper
Public Class FlagServices
    Implements IFlagServices

    ''' <summary>
    ''' Both GetFlag overloads use the same Common.DB.GetFlag; this one passes id 0, and the id
    ''' overload passes Date.MinValue in the date position.
    ''' </summary>
    Public Function GetFlag(ByVal flagDate As Date) As Flag Implements IFlagServices.GetFlag
        Return Common.DB.GetFlag(0, flagDate, False)
    End Function

    Public Function GetFlag(ByVal flagId As Integer) As Flag Implements IFlagServices.GetFlag
        Return Common.DB.GetFlag(flagId, Date.MinValue, False)
    End Function

    Public Function GetFlags(ByVal dateFrom As Date, ByVal dateTo As Date) As DataTable Implements IFlagServices.GetFlags
        Return Common.DB.GetFlags(dateFrom, dateTo)
    End Function

    Public Sub SaveFlag(ByVal flag As Flag) Implements IFlagServices.SaveFlag
        Common.DB.SetFlag(flag)
    End Sub

    Public Sub DeleteFlag(ByVal flagId As Integer) Implements IFlagServices.DeleteFlag
        Common.DB.DeleteFlag(flagId)
    End Sub

End Class
End Namespace
