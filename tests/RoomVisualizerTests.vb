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

    <Fact>
    Public Sub CheckCollision()
        Dim room As New RoomVisualizer()
        Assert.False(room.CheckCollision(New RoomVisualizer.Point3D(0, 0, 0), New RoomVisualizer.Point3D(10, 0, 0), 1))
        Assert.True(room.CheckCollision(New RoomVisualizer.Point3D(0, 0, 0), New RoomVisualizer.Point3D(1.5, 0, 0), 1))
    End Sub

    <Fact>
    Public Sub OptimizePlacement()
        Dim room As New RoomVisualizer()
        Dim placed = room.OptimizePlacement("Sofa", 1)
        Assert.Equal({2.0, 2.0, 0.0}, {placed.X, placed.Y, placed.Z})
        Assert.False(room.CheckCollision(placed, New RoomVisualizer.Point3D(0, 0, 0), 1))
    End Sub

    <Fact>
    Public Sub CreateHeatmap()
        Dim room As New RoomVisualizer()
        Dim colours As New HashSet(Of Integer)
        Using heatmap = room.CreateHeatmap(New Dictionary(Of String, Integer) From {{"Door", 20}, {"Sofa", 80}})
            For x = 0 To heatmap.Width - 1
                For y = 0 To heatmap.Height - 1
                    colours.Add(heatmap.GetPixel(x, y).ToArgb())
                Next
            Next
        End Using
        Assert.Contains(Color.FromArgb(255, 64, 0, 191).ToArgb(), colours)
        Assert.Contains(Color.FromArgb(255, 255, 0, 0).ToArgb(), colours)
    End Sub

End Class
