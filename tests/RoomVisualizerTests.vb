Imports Mr3n7FLm

Public Class RoomVisualizerTests

    <Fact>
    Public Sub ToggleGridAndResetRoom()
        Dim room As New RoomVisualizer()
        Assert.Contains("toggled to True", Capture(AddressOf room.ToggleGrid))
        Assert.Contains("toggled to False", Capture(AddressOf room.ToggleGrid))
        room.ToggleGrid()
        room.ResetRoom()
        Assert.Contains("toggled to True", Capture(AddressOf room.ToggleGrid))
    End Sub

    <Fact>
    Public Sub CalculateDistance()
        Dim room As New RoomVisualizer()
        Assert.Equal(3.0, room.CalculateDistance(New RoomVisualizer.Point3D(0, 0, 0), New RoomVisualizer.Point3D(1, 2, 2)))
    End Sub

End Class
