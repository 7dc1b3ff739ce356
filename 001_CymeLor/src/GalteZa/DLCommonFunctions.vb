Namespace GalteZa

    ''' <summary>Small helpers that the controls share.</summary>
    Public Class DLCommonFunctions

        Public Property LoggerObject As DLLogger

        ''' <summary>True when Value equals one of TheArray's items.</summary>
        Public Function inArray(TheArray As Array, Value As Object) As Boolean
            Return TheArray IsNot Nothing AndAlso Array.IndexOf(TheArray, Value) >= 0
        End Function

    End Class

End Namespace
