Imports SensorGenerator

Module Program

    ''' <summary>
    ''' Usage: Example [flag...] where each flag names a field of SensorSchemaMapType to set.
    ''' </summary>
    Sub Main(ByVal args As String())
        Dim schema As New SensorSchemaType(True)
        schema.Preserve()
        For Each field In GetType(SensorSchemaType).GetFields()
            Console.WriteLine("SchemaValues.{0} = {1}", field.Name, field.GetValue(gMySensors.SchemaValues))
        Next

        'boxed once, so that SetValue changes this map and not a copy of it
        Dim map As ValueType = New SensorSchemaMapType
        For Each flag In args
            GetType(SensorSchemaMapType).GetField(flag).SetValue(map, True)
        Next
        Console.WriteLine("IsValid with {0}: {1}", If(args.Length = 0, "nothing set", String.Join(", ", args)), CType(map, SensorSchemaMapType).IsValid())
    End Sub

End Module
