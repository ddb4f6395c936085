''' <summary>
''' The measure modes as PLUSForm's MeasureMode holds them: power, energy and FIT (the values its
''' plain-number checks and the sample readers' MEASMODE use: 1 power, 2 energy, 3 FIT).
''' </summary>
Public Enum MeasurementModeEnum
    powerfit = 1
    energyfit = 2
    temperaturefit = 3
End Enum
