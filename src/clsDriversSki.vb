''' <summary>
''' Nested public-field classes hold driver records, either as a fixed-size array in Drivers or as a
''' generic list inside DriverResponse.
''' </summary>
Public Class clsDriversSki
    Public Class Driver
        Public name As String
        Public state As String
        Public federation As String
        Public emscode As String
        Public driverid As String
        Public roverpin As String
    End Class
    Public Class Drivers
        Public list() As Driver
    End Class
    Public Class DriverResponse
        Public data As List(Of Driver)
    End Class

End Class
