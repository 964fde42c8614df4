''' <summary>
''' What reverse geocoding finds for an object: the address parts of its LocationInfo row,
''' FullAddress joined from them, Validity 1 when Street or City is known, and Radius, the
''' distance from the last valid fix (-1 when too far for the old address to stand).
''' </summary>
Public Structure ObjectLocation
    Public Building As String
    Public Street As String
    Public City As String
    Public State As String
    Public ZIP As String
    Public Country As String
    Public FullAddress As String
    Public Validity As Integer
    Public Radius As Single
End Structure
