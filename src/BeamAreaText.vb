''' <summary>
''' The device windows' beam area box, in cm2: four decimals, or four significant digits below
''' 0.0001 cm2, so a small area is not written, and read back, as zero.
''' </summary>
Friend Module BeamAreaText
    Function AreaText(area As Double) As String
        Return If(area < 0.0001, area.ToString("G4"), area.ToString("#0.0000"))
    End Function
End Module
