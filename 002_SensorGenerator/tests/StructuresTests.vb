Imports SensorGenerator
Imports Xunit

Public Class StructuresTests

    <Fact>
    Public Sub PreserveCarriesEveryDefault()
        ' Resets the shared global first, so values left by another test cannot pass the asserts.
        gMySensors.SchemaValues = New SensorSchemaType(False)
        Dim schema As New SensorSchemaType(True)
        schema.Preserve()
        Dim kept As SensorSchemaType = gMySensors.SchemaValues
        Assert.Equal("SENSORID", kept.SensorID)
        Assert.Equal("SENSORTYPE", kept.SensorType)
        Assert.Equal("RAWDATA", kept.RawData)
        Assert.Equal("TRUEDATA", kept.TrueData)
        Assert.Equal("UNITS", kept.Units)
        Assert.Equal("SIMULATE", kept.Simulate)
        Assert.Equal("X", kept.X)
        Assert.Equal("Y", kept.Y)
        Assert.Equal("Z", kept.Z)
        Assert.Equal("VSLOCATION", kept.VSLocation)
        Assert.Equal("TIMESTAMP", kept.TimeStamp)
        Assert.Equal("EQUIPMENTTYPE", kept.EquipType)
        Assert.Equal("DESCRIPTION", kept.Description)
        Assert.Equal("COMMENTS", kept.Comments)
    End Sub

    <Fact>
    Public Sub IsValidNeedsOneOfTheListedFlags()
        Dim map As New SensorSchemaMapType
        Assert.False(map.IsValid())
        ' VSLocation alone does not make the map valid.
        map.VSLocation = True
        Assert.False(map.IsValid())
        ' TimeStamp alone is not enough either.
        map = New SensorSchemaMapType With {.TimeStamp = True}
        Assert.False(map.IsValid())
        ' Simulate is one of the flags that IsValid accepts.
        map.Simulate = True
        Assert.True(map.IsValid())
    End Sub

End Class
