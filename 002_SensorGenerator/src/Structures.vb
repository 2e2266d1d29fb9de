' Holds the record layouts the sensor generator works with. A string schema gives each sensor
' field a name or value and can write itself into the global gMySensors.SchemaValues. A companion
' Boolean map marks which of those fields are present and says whether the set is usable. An
' integer record and a gas element record carry plain data filled by their constructors.
Option Explicit On


<Serializable()> Public Structure SensorSchemaType
    Dim SensorID As String
    Dim SensorType As String
    Dim RawData As String
    Dim TrueData As String
    Dim Units As String
    Dim Simulate As String
    Dim X As String
    Dim Y As String
    Dim Z As String
    Dim VSLocation As String
    Dim TimeStamp As String
    Dim EquipType As String
    Dim Description As String
    Dim Comments As String

    ''' <summary>
    ''' With UseDefaults True each field gets its own name in upper case, except EquipType, which
    ''' gets "EQUIPMENTTYPE". With False every field stays Nothing.
    ''' </summary>
    Sub New(ByVal UseDefaults As Boolean)
        If UseDefaults Then
            SensorID = "SENSORID"
            SensorType = "SENSORTYPE"
            RawData = "RAWDATA"
            TrueData = "TRUEDATA"
            Units = "UNITS"
            X = "X"
            Y = "Y"
            Z = "Z"
            VSLocation = "VSLOCATION"
            TimeStamp = "TIMESTAMP"
            EquipType = "EQUIPMENTTYPE"
            Description = "DESCRIPTION"
            Comments = "COMMENTS"
            Simulate = "SIMULATE"
        End If
    End Sub

    ''' <summary>
    ''' Overwrites all fourteen fields of gMySensors.SchemaValues with this instance's fields,
    ''' including any that are Nothing.
    ''' </summary>
    Public Sub Preserve()
        gMySensors.SchemaValues.SensorID = SensorID
        gMySensors.SchemaValues.SensorType = SensorType
        gMySensors.SchemaValues.RawData = RawData
        gMySensors.SchemaValues.TrueData = TrueData
        gMySensors.SchemaValues.Units = Units
        gMySensors.SchemaValues.X = X
        gMySensors.SchemaValues.Y = Y
        gMySensors.SchemaValues.Z = Z
        gMySensors.SchemaValues.VSLocation = VSLocation
        gMySensors.SchemaValues.TimeStamp = TimeStamp
        gMySensors.SchemaValues.EquipType = EquipType
        gMySensors.SchemaValues.Simulate = Simulate
        gMySensors.SchemaValues.Description = Description
        gMySensors.SchemaValues.Comments = Comments
    End Sub

End Structure
Public Structure BinaryStructure
    Dim PID As Integer
    Dim PTN As Integer
    Dim XP As Integer
    Dim YP As Integer
    Dim ZP As Integer
    Dim TRIANGLE As Integer
    Dim PID1 As Integer
    Dim PID2 As Integer
    Dim PID3 As Integer
    Dim COLORNUM As Integer
    Dim PVALUE As Integer

    ''' <summary>
    ''' Every field except PTN and PVALUE takes initial, and those two keep the default 0. For
    ''' example, New(-1) gives PID = -1 but PTN = 0.
    ''' </summary>
    Sub New(ByVal initial As Integer)
        PID = initial
        XP = initial
        YP = initial
        ZP = initial
        TRIANGLE = initial
        PID1 = initial
        PID2 = initial
        PID3 = initial
        COLORNUM = initial
    End Sub

End Structure
Public Structure SensorSchemaMapType
    Dim SensorID As Boolean
    Dim SensorType As Boolean
    Dim RawData As Boolean
    Dim TrueData As Boolean
    Dim Units As Boolean
    Dim X As Boolean
    Dim Y As Boolean
    Dim Z As Boolean
    Dim VSLocation As Boolean
    Dim TimeStamp As Boolean
    Dim Simulate As Boolean

    ''' <summary>
    ''' VSLocation and TimeStamp are not checked, so a map with only those set returns False. Any
    ''' one of the other nine being True is enough.
    ''' </summary>
    Function IsValid() As Boolean

        If SensorID Or SensorType Or _
        RawData Or TrueData Or _
        Units Or X Or Y Or Z Or _
        Simulate Then

            Return True

        Else

            Return False

        End If

    End Function

End Structure
<Serializable()> Public Structure TypeGasElement
    Dim ShortName As String
    Dim Unit As uT
    Dim Density As Single
    Dim Decimals As String
    Dim UnitShift As Integer
    Dim ConcentrationAtm As Double

    ''' <summary>
    ''' Each argument goes into its matching field, and StandardConcentration is stored as
    ''' ConcentrationAtm.
    ''' </summary>
    Sub New(ByVal enterShortName As String, ByVal enterUnit As uT, ByVal enterDensity As Single, _
            ByVal enterDecimals As String, ByVal enterUnitShift As Integer, ByVal StandardConcentration As Double)

        ShortName = enterShortName
        Unit = enterUnit
        Density = enterDensity
        Decimals = enterDecimals
        UnitShift = enterUnitShift
        ConcentrationAtm = StandardConcentration

    End Sub

End Structure
