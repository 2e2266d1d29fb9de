Option Explicit On


''' <summary>
''' The unit a gas concentration is given in.
''' </summary>
Public Enum uT
    ppm
    ppb
    Percent
    mgm3
End Enum

''' <summary>
''' The sensors of the project: SensorSchemaType.Preserve carries a schema's values into SchemaValues.
''' </summary>
Public Class ClsSensors
    Public SchemaValues As SensorSchemaType
End Class

Public Module Globals
    Public gMySensors As New ClsSensors
End Module
