' Orders airport records by their icao field using String.Compare, a culture-sensitive,
' case-sensitive comparison, for sorts that take a non-generic IComparer.
Option Strict Off
Option Explicit On
Public Class AirportComparer
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim Airport1 As ModAiSort.Struct_Airport = CType(x, ModAiSort.Struct_Airport)
        Dim Airport2 As ModAiSort.Struct_Airport = CType(y, ModAiSort.Struct_Airport)

        Return String.Compare(Airport1.icao, Airport2.icao)
    End Function
End Class
