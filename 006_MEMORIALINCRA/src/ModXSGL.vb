''' <summary>
''' Placeholder: declarations only, so that FormMEMORIAL compiles. The real module replaces it.
''' </summary>
Module ModXSGL
    Public XCELLNPT As Integer
    Public XNCDA As Integer
    Public XCells13 As Double
    Public XCells15 As Integer
    Public XCellsI2(9999) As String
    Public XCellsI4(9999) As String
    Public XCellsI6(9999) As String
    Public XCellsI16(9999) As Double
    Public XCellsI17(9999) As Double
    Public XCellsI18(9999) As Double
    Public XCellsI19(9999) As String
    Public XCellsI20(9999) As Double
    Public XCells111 As Double
    Public XCells19 As Double
    Public XCells191 As Double

    Public Function Cosh(ByVal X As Double) As Double
    End Function

    Public Function Sinh(ByVal X As Double) As Double
    End Function

    Public Sub ConvertLatLonAltToSgl1()
    End Sub

    Public Sub ConvertLatLonAltToSgl2()
    End Sub
End Module
