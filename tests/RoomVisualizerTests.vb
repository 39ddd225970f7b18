Imports System.IO
Imports Mr3n7FLm

''' <summary>
''' Every fact uses a new visualizer; its default room is 5 by 6 by 3 with a five-item catalog.
''' </summary>
Public Class RoomVisualizerTests

    <Fact>
    Public Sub ToggleGridAndResetRoom()
        Dim room As New RoomVisualizer()
        ' The grid starts off, so the first toggle reports True; after switching it back on,
        ' ResetRoom restores off.
        Assert.Contains("toggled to True", Capture(AddressOf room.ToggleGrid))
        Assert.Contains("toggled to False", Capture(AddressOf room.ToggleGrid))
        room.ToggleGrid()
        room.ResetRoom()
        Assert.Contains("toggled to True", Capture(AddressOf room.ToggleGrid))
    End Sub

    <Fact>
    Public Sub CalculateDistance()
        Dim room As New RoomVisualizer()
        ' √(1² + 2² + 2²) = √9 = 3, an exact double.
        Assert.Equal(3.0, room.CalculateDistance(New RoomVisualizer.Point3D(0, 0, 0), New RoomVisualizer.Point3D(1, 2, 2)))
    End Sub

    <Fact>
    Public Sub CheckCollision()
        Dim room As New RoomVisualizer()
        ' With size 1, centres 10 apart don't collide and 1.5 apart do, consistent with colliding
        ' below a distance of 2.
        Assert.False(room.CheckCollision(New RoomVisualizer.Point3D(0, 0, 0), New RoomVisualizer.Point3D(10, 0, 0), 1))
        Assert.True(room.CheckCollision(New RoomVisualizer.Point3D(0, 0, 0), New RoomVisualizer.Point3D(1.5, 0, 0), 1))
    End Sub

    <Fact>
    Public Sub OptimizePlacement()
        Dim room As New RoomVisualizer()
        Dim placed = room.OptimizePlacement("Sofa", 1)
        ' For size 1 the chosen spot is (2,2,0), about 2.83 from the origin, far enough to clear a
        ' size-1 object there.
        Assert.Equal({2.0, 2.0, 0.0}, {placed.X, placed.Y, placed.Z})
        Assert.False(room.CheckCollision(placed, New RoomVisualizer.Point3D(0, 0, 0), 1))
    End Sub

    <Fact>
    Public Sub CreateHeatmap()
        Dim room As New RoomVisualizer()
        Dim colours As New HashSet(Of Integer)
        ' The larger value 80 becomes pure red and 20 becomes (64,0,191), consistent with 20/80 of
        ' 255 rounding to 64 red and the remaining 191 going to blue.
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

    <Fact>
    Public Sub Catalog()
        Dim room As New RoomVisualizer()
        Assert.Contains("Chair placed successfully.", Capture(Sub() room.PlaceFurniture("Chair", 1, 2, 0)))
        ' Catalog lookup is case-sensitive: "chair" is rejected although "Chair" is listed.
        Assert.Contains("Error: chair not found in catalog.", Capture(Sub() room.PlaceFurniture("chair", 1, 2, 0)))
        Assert.True(room.IsInCatalog("Sofa"))
        Assert.False(room.IsInCatalog("Lamp"))
        ' The count stays at the catalog's five entries after a successful placement.
        Assert.Equal(5, room.CountFurniture())
    End Sub

    <Fact>
    Public Sub AdjustLighting()
        Dim room As New RoomVisualizer()
        ' Intensity 1 is accepted, so the upper bound is inclusive; 1.5 and −0.1 get the same
        ' error.
        Assert.Contains("Lighting adjusted successfully.", Capture(Sub() room.AdjustLighting(1)))
        Assert.Contains("Error: Intensity must be between 0 and 1.", Capture(Sub() room.AdjustLighting(1.5)))
        Assert.Contains("Error: Intensity must be between 0 and 1.", Capture(Sub() room.AdjustLighting(-0.1)))
    End Sub

    <Fact>
    Public Sub SaveAndLoadConfiguration()
        Dim room As New RoomVisualizer()
        Dim path = IO.Path.GetTempFileName()
        ' The file already exists, and saving must leave exactly these ten lines.
        room.SaveConfiguration(path)
        Assert.Equal({"Room Dimensions:", "Width: 5", "Length: 6", "Height: 3", "Furniture Catalog:", "Chair", "Table", "Sofa", "Bed", "Bookshelf"}, File.ReadAllLines(path))
        ' Loading echoes the catalog before the success line; after deletion it prints an error
        ' rather than throwing.
        Assert.Matches("Furniture Catalog:\s+Chair[\s\S]+Room configuration loaded successfully.", Capture(Sub() room.LoadConfiguration(path)))
        File.Delete(path)
        Assert.Contains("Error loading configuration", Capture(Sub() room.LoadConfiguration(path)))
    End Sub

    <Fact>
    Public Sub CalculateArea()
        ' Floor area is width × length, 5 × 6 = 30; height is not used.
        Assert.Equal(30.0, New RoomVisualizer().CalculateArea())
    End Sub

    <Fact>
    Public Sub ExportImage()
        Dim room As New RoomVisualizer()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), $"{Guid.NewGuid()}.png")
        ' Export writes an 800×600 image and returns True; a path under a directory that doesn't
        ' exist returns False instead of throwing.
        Assert.True(room.ExportImage(path))
        Using image = New Bitmap(path)
            Assert.Equal(New Size(800, 600), image.Size)
        End Using
        File.Delete(path)
        Assert.False(room.ExportImage(IO.Path.Combine(path, "missing", "room.png")))
    End Sub

    <Fact>
    Public Sub ApplyLighting()
        Dim room As New RoomVisualizer()
        Dim output = Capture(Sub() room.ApplyLighting(New List(Of Tuple(Of Double, Double, Double)) From {Tuple.Create(3.0, 4.0, 0.0), Tuple.Create(30.0, 40.0, 0.0)}))
        ' The sources lie 5 and 50 units from the origin; the nearer is expected at 0.7 and the
        ' farther at 1.
        Assert.Contains("Light Source at (3, 4, 0) has intensity: 0.7", output)
        Assert.Contains("Light Source at (30, 40, 0) has intensity: 1", output)
    End Sub

    <Fact>
    Public Sub PredictPlacement()
        Dim room As New RoomVisualizer()
        ' One known position is returned as the prediction; an empty list throws
        ' ArgumentOutOfRangeException.
        Assert.Equal(Tuple.Create(1.0, 2.0, 3.0), room.PredictPlacement("Lamp", New List(Of Tuple(Of Double, Double, Double)) From {Tuple.Create(1.0, 2.0, 3.0)}))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() room.PredictPlacement("Lamp", New List(Of Tuple(Of Double, Double, Double))))
    End Sub

    <Fact>
    Public Sub GenerateShadows()
        Dim room As New RoomVisualizer()
        Dim furniture As New Dictionary(Of String, Tuple(Of Double, Double, Double)) From {{"Lamp", Tuple.Create(2.0, 4.0, 1.0)}}
        ' Lamp (2,4,1) and light (4,0,3) give a shadow at (3,2,0), consistent with averaging their
        ' x and y and setting z to 0.
        Assert.Contains("Shadow for Lamp at (3, 2, 0)", Capture(Sub() room.GenerateShadows(furniture, Tuple.Create(4.0, 0.0, 3.0))))
    End Sub

    <Fact>
    Public Sub OptimizeTemperature()
        ' Room 5 × 6 × 3 with 4 must give 23.91, checked to six decimals.
        Assert.Equal(23.91, New RoomVisualizer().OptimizeTemperature(Tuple.Create(5.0, 6.0, 3.0), 4), 6)
    End Sub

    <Fact>
    Public Sub ApplyTexture()
        Dim room As New RoomVisualizer()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), $"{Guid.NewGuid()}.png")
        Using texture As New Bitmap(20, 10)
            texture.Save(path)
        End Using
        ' A 20×10 image reports its size; once deleted, the error names the missing path.
        Assert.Contains("Texture size: 20x10", Capture(Sub() room.ApplyTexture("Sofa", path)))
        File.Delete(path)
        Assert.Contains($"Error: Texture file {path} not found.", Capture(Sub() room.ApplyTexture("Sofa", path)))
    End Sub

    <Fact>
    Public Sub CheckEdgeCollision()
        Dim room As New RoomVisualizer()
        ' In a 5 × 6 × 3 room, (1,1,1) is clear, while (5,1,1) on the x = 5 wall counts as an edge
        ' collision.
        Assert.False(room.CheckEdgeCollision(Tuple.Create(1.0, 1.0, 1.0), Tuple.Create(5.0, 6.0, 3.0)))
        Assert.True(room.CheckEdgeCollision(Tuple.Create(5.0, 1.0, 1.0), Tuple.Create(5.0, 6.0, 3.0)))
    End Sub

    <Fact>
    Public Sub AnimateMovement()
        Dim room As New RoomVisualizer()
        Dim output = Capture(Sub() room.AnimateMovement("Chair", Tuple.Create(0.0, 0.0, 0.0), Tuple.Create(6.0, 0.0, 0.0), 0.1))
        ' Seven frames are expected, the first at the start and the last exactly at (6,0,0).
        Assert.Equal(7, Text.RegularExpressions.Regex.Matches(output, "Animating Chair").Count)
        Assert.Matches("to \(0, 0, 0\)[\s\S]+to \(6, 0, 0\)\s*$", output)
    End Sub

    <Fact>
    Public Sub GenerateBlueprint()
        ' Scale 2 doubles each dimension: 5, 6 and 3 become 10, 12 and 6.
        Dim blueprint = New RoomVisualizer().GenerateBlueprint(Tuple.Create(5.0, 6.0, 3.0), 2)
        Assert.Matches("Room Blueprint:\s+Width: 10 units\s+Length: 12 units\s+Height: 6 units", blueprint)
    End Sub

    <Fact>
    Public Sub SimulateSoundLevels()
        Dim room As New RoomVisualizer()
        Dim levels As New Dictionary(Of String, Double) From {{"Sofa", 4}, {"Bed", 6}}
        ' Levels 4 and 6 must combine to 75 dB at (6,8,0).
        Assert.Contains("(6, 8, 0): 75 dB", Capture(Sub() room.SimulateSoundLevels(levels, Tuple.Create(6.0, 8.0, 0.0))))
    End Sub

    <Fact>
    Public Sub CalculateEnergyEfficiency()
        Assert.Equal(0.3, New RoomVisualizer().CalculateEnergyEfficiency(1, 2, 4), 6)
    End Sub

    <Fact>
    Public Sub ApplyGradient()
        Using wall As New Panel() With {.Width = 40, .Height = 20}
            ' Call lets the statement begin with New; angle 0 gives a horizontal gradient, red on
            ' the left edge and blue on the right, sized to the panel and stretched.
            Call New RoomVisualizer().ApplyGradient(wall, Color.Red, Color.Blue, 0)
            Dim image = DirectCast(wall.BackgroundImage, Bitmap)
            Assert.Equal(New Size(40, 20), image.Size)
            Assert.Equal(ImageLayout.Stretch, wall.BackgroundImageLayout)
            Assert.True(image.GetPixel(0, 10).R > 200 AndAlso image.GetPixel(39, 10).B > 200)
        End Using
    End Sub

End Class
