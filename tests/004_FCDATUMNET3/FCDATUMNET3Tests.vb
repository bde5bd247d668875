Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

Public Class FCDATUMNET3Tests

    Private Shared Function Args(ParamArray values As Object()) As ResultBuffer
        Dim list As New List(Of TypedValue)
        For Each v In values
            Select Case True
                Case TypeOf v Is Short : list.Add(New TypedValue(LispDataType.Int16, v))
                Case TypeOf v Is Double : list.Add(New TypedValue(LispDataType.Double, v))
                Case Else : list.Add(New TypedValue(LispDataType.Text, v))
            End Select
        Next
        Return New ResultBuffer(list.ToArray())
    End Function

    <Fact>
    Public Sub FCGEOUTM_GivesNorthingEastingMeridian()
        Dim r = New FCDATUMNET3.ClassFCDATUM().FCGEOUTM(Args(3S, -23.5, -46.6)).AsArray()
        Assert.InRange(CDbl(r(0).Value), 7400000.0, 7401000.0)
        Assert.InRange(CDbl(r(1).Value), 336000.0, 337000.0)
        Assert.Equal(45.0, CDbl(r(2).Value))
    End Sub

End Class
