Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Text

Namespace Mr3n7FLm
Public Class RoomVisualizer

    Private RoomDimensions As Dictionary(Of String, Double)
    Private FurnitureCatalog As List(Of String)
    Private roomSettings As New Kq5m8A3W.Gi25Bew.n2CKi.RoomSettings

    Public Sub New()
        ' CalculateArea reads "Width" and "Length" by exact, case-sensitive key. The defaults give
        ' an area of 5 x 6 = 30.
        RoomDimensions = New Dictionary(Of String, Double) From {
            {"Width", 5},
            {"Length", 6},
            {"Height", 3}
        }
        FurnitureCatalog = New List(Of String) From {"Chair", "Table", "Sofa", "Bed", "Bookshelf"}
        ' ToggleGrid reads and writes "ShowGrid" by key, so this key must be present or the
        ' indexer throws KeyNotFoundException. ResetRoom rebuilds the same three flags.
        roomSettings.Flags = New Dictionary(Of String, Boolean) From {
            {"EnableAR", True},
            {"ShowGrid", False},
            {"SnapToGrid", True}
        }
    End Sub

    ' Place a furniture item at a specified location
    Public Sub PlaceFurniture(itemName As String, x As Double, y As Double, z As Double)
        ' Nothing is stored and the coordinates are not checked against the room. The catalog
        ' lookup is case-sensitive, so "chair" is reported as not found.
        Console.WriteLine($"Placing {itemName} at ({x}, {y}, {z})...")

        ' Check if the item exists in the catalog before placement
        If FurnitureCatalog.Contains(itemName) Then
            ' Simulate placing the item
            Console.WriteLine($"{itemName} placed successfully.")
        Else
            Console.WriteLine($"Error: {itemName} not found in catalog.")
        End If
    End Sub

    ' Adjust lighting intensity based on predefined scenarios
    Public Sub AdjustLighting(intensity As Double)
        ' Both ends of the range are accepted; only values below 0 or above 1 are rejected. The
        ' intensity is not stored in either case.
        Console.WriteLine($"Adjusting lighting intensity to {intensity}...")

        ' Check if the desired intensity is within the valid range (e.g., 0 to 1)
        If intensity < 0 Or intensity > 1 Then
            Console.WriteLine("Error: Intensity must be between 0 and 1.")
        Else
            ' Simulate adjusting lighting intensity
            Console.WriteLine("Lighting adjusted successfully.")
        End If
    End Sub

    ' Toggle grid visibility in the room visualization
    Public Sub ToggleGrid()
        ' Toggle the grid visibility
        roomSettings.Flags("ShowGrid") = Not roomSettings.Flags("ShowGrid")

        Console.WriteLine($"Grid visibility toggled to {roomSettings.Flags("ShowGrid")}.")
    End Sub

    ' Save the room configuration to a file
    Public Sub SaveConfiguration(filePath As String)
        Console.WriteLine($"Saving room configuration to {filePath}...")

        ' Simulate saving room configuration to a file
        Try
            ' StreamWriter overwrites an existing file. Using flushes and closes it even when a
            ' write throws.
            Using writer As TextWriter = New StreamWriter(filePath)
                ' Write room dimensions
                writer.WriteLine("Room Dimensions:")
                For Each kvp In RoomDimensions
                    ' Each line is written as "Key: value", formatted with the current culture, so
                    ' the decimal separator can vary between machines.
                    writer.WriteLine($"{kvp.Key}: {kvp.Value}")
                Next

                ' Write furniture catalog
                writer.WriteLine("Furniture Catalog:")
                For Each item In FurnitureCatalog
                    writer.WriteLine(item)
                Next
            End Using

            Console.WriteLine("Room configuration saved successfully.")
        Catch ex As Exception
            Console.WriteLine($"Error saving configuration: {ex.Message}")
        End Try
    End Sub

    ' Load a room configuration from a file
    Public Sub LoadConfiguration(filePath As String)
        Console.WriteLine($"Loading room configuration from {filePath}...")

        ' Simulate loading room configuration from a file
        Try
            Using reader As New StreamReader(filePath)
                While Not reader.EndOfStream
                    Dim line = reader.ReadLine()
                    ' Lines are only echoed to the console. RoomDimensions, FurnitureCatalog and
                    ' roomSettings are left unchanged by loading.
                    Console.WriteLine(line)
                End While
            End Using

            Console.WriteLine("Room configuration loaded successfully.")
        Catch ex As Exception
            Console.WriteLine($"Error loading configuration: {ex.Message}")
        End Try
    End Sub

    ' Reset the room to default settings
    Public Sub ResetRoom()
        ' Simulate resetting the room to default settings
        Console.WriteLine("Resetting room to default settings...")

        ' Reset room dimensions
        RoomDimensions = New Dictionary(Of String, Double) From {
            {"Width", 5},
            {"Length", 6},
            {"Height", 3}
        }

        ' Reset furniture catalog
        FurnitureCatalog.Clear()
        ' The existing list is cleared and refilled, keeping the same instance, whereas
        ' RoomDimensions is replaced with a new dictionary.
        FurnitureCatalog.AddRange(New List(Of String) From {"Chair", "Table", "Sofa", "Bed", "Bookshelf"})

        ' Reset room feature settings
        roomSettings.Flags = New Dictionary(Of String, Boolean) From {
            {"EnableAR", True},
            {"ShowGrid", False},
            {"SnapToGrid", True}
        }

        Console.WriteLine("Room reset successfully.")
    End Sub

    ' Calculate the total area of the room
    Public Function CalculateArea() As Double
        ' Only Width and Length are used here; Height does not affect the area.
        Dim area As Double

        ' Simulate calculating the total area of the room
        area = RoomDimensions("Width") * RoomDimensions("Length")
        Console.WriteLine($"Calculated room area: {area} square meters.")
        Return area
    End Function

    ' Count the total number of furniture items in the catalog
    Public Function CountFurniture() As Integer
        Dim itemCount As Integer

        ' Simulate counting the total number of furniture items in the catalog
        itemCount = FurnitureCatalog.Count
        Console.WriteLine($"Total furniture items in catalog: {itemCount}")
        Return itemCount
    End Function

    ' Check if a particular furniture item exists in the catalog
    Public Function IsInCatalog(itemName As String) As Boolean
        ' This is the same case-sensitive lookup that PlaceFurniture uses.
        Dim exists As Boolean

        ' Simulate checking if a particular furniture item exists in the catalog
        exists = FurnitureCatalog.Contains(itemName)
        Console.WriteLine($"Is {itemName} in catalog? {exists}")
        Return exists
    End Function

    ' Calculate the distance between two points in 3D space
    Public Class Point3D
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double
            Get
                ' Z is read from and written to zStore instead of a backing field, unlike the
                ' auto-properties X and Y.
                Return zStore.Value
            End Get
            Set(value As Double)
                zStore.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Field initializers run before the constructor body, so zStore already exists when the
        ''' constructor assigns Z.
        ''' </summary>
        Private zStore As New Kq5m8A3W.Gi25Bew.n2CKi.CoordinateHolder
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Class
    ''' <summary>
    ''' This is Euclidean distance. Example: (0, 0, 0) to (1, 2, 2) gives sqrt(1 + 4 + 4) = 3.
    ''' </summary>
    Public Function CalculateDistance(point1 As Point3D, point2 As Point3D) As Double
        Dim distance As Double

        ' Simulate calculating the distance between two points in 3D space
        distance = Math.Sqrt((point2.X - point1.X) ^ 2 + (point2.Y - point1.Y) ^ 2 + (point2.Z - point1.Z) ^ 2)
        Console.WriteLine($"Distance between points: {distance}")
        Return distance
    End Function

    ' Export a 2D or 3D image of the room visualization
    Public Function ExportImage(imagePath As String) As Boolean
        Console.WriteLine($"Exporting room image to {imagePath}...")

        ' Simulate exporting an image of the room visualization
        Try
            Using room As New Bitmap(800, 600) ' Simulate a 2D image
                Using g As Graphics = Graphics.FromImage(room), titleFont As New Font("Arial", 16)
                    g.Clear(Color.White)
                    g.DrawString("NORVANIX Room Visualization", titleFont, Brushes.Black, New PointF(10, 10))
                End Using
                room.Save(imagePath)
            End Using
            Console.WriteLine("Room image exported successfully.")
            ' Any exception while drawing or saving is reported and turned into a False result
            ' instead of propagating.
            Return True
        Catch ex As Exception
            Console.WriteLine($"Error exporting image: {ex.Message}")
            Return False
        End Try
    End Function

    ' Check for collisions between furniture items
    Public Function CheckCollision(item1Pos As Point3D, item2Pos As Point3D, radius As Double) As Boolean
        Dim distance As Double
        Dim collisionDetected As Boolean

        ' Simulate checking for collisions between furniture items
        distance = CalculateDistance(item1Pos, item2Pos)
        collisionDetected = distance <= 2 * radius
        Console.WriteLine($"Collision detected? {collisionDetected}")
        Return collisionDetected
    End Function

    ' Optimize furniture placement to minimize collisions
    Public Function OptimizePlacement(itemName As String, radius As Double) As Point3D
        ' Simulate optimizing furniture placement to minimize collisions
        Console.WriteLine($"Optimizing placement for {itemName}...")

        Dim currentPos As Point3D = New Point3D(0, 0, 0)
        Dim itemIndex As Integer = 0
        While itemIndex < 100
            Dim newPos As Point3D = New Point3D(itemIndex * radius, itemIndex * radius, 0)
            ' Check if the new position collides with existing furniture
            If Not CheckCollision(newPos, currentPos, radius) Then
                currentPos = newPos ' Update the position if no collision is detected
                Exit While
            End If
            itemIndex += 1
        End While

        Console.WriteLine($"Optimized position: ({currentPos.X}, {currentPos.Y}, {currentPos.Z})")
        Return currentPos
    End Function

    ' Create a heatmap visualization of room activity or traffic
    Public Function CreateHeatmap(activityData As Dictionary(Of String, Integer)) As Bitmap
        ' Simulate creating a heatmap visualization of room activity or traffic
        Dim heatmap As Bitmap = New Bitmap(800, 600)
        ' The caller owns the returned Bitmap and is responsible for disposing it.
        Using g As Graphics = Graphics.FromImage(heatmap)
            g.Clear(Color.Black)

            ' Assign colors based on activity intensity
            For Each kvp In activityData
                ' Each value is scaled against the largest value in activityData, so the busiest
                ' key maps to 255. Example: values 20 and 80 give 20 / 80 * 255 = 63.75, which
                ' CInt rounds to 64.
                Dim intensity = CInt(kvp.Value / activityData.Values.Max() * 255)
                ' Red rises as blue falls, so low activity draws blue and the peak draws pure red.
                ' Alpha stays at 255.
                Dim fillColor = Color.FromArgb(255, intensity, 0, 255 - intensity)
                Using brush As New SolidBrush(fillColor)

                    ' Draw colored circles or rectangles to represent different activity levels
                    Dim keyHash = Hashing.StringHasher.ComputeHash(kvp.Key)
                    Dim rectangle As New Rectangle(New Point(CInt(keyHash Mod 800), CInt(keyHash Mod 600)), New Size(50, 50))
                    g.FillRectangle(brush, rectangle)
                End Using
            Next
        End Using
        Return heatmap
    End Function

    ' Apply realistic lighting effects to rooms or furniture
    Public Sub ApplyLighting(lightSourcesData As List(Of Tuple(Of Double, Double, Double)))
        ' Simulate applying realistic lighting effects to rooms or furniture
        Const LIGHT_INTENSITY_MULTIPLIER As Double = 0.1 ' Constant for intensity multiplier
        Const BASE_INTENSITY As Double = 0.2             ' Constant for base intensity

        For Each lightSource In lightSourcesData
            ' Use constants to derive light intensity
            Dim lightIntensity As Double = System.Math.Min(1.0, (System.Math.Sqrt(lightSource.Item1 ^ 2 + (lightSource.Item2 ^ 2) + (lightSource.Item3 ^ 2)) * LIGHT_INTENSITY_MULTIPLIER) + BASE_INTENSITY)
            ' Mock function to apply lighting effects
            Console.WriteLine($"Light Source at ({lightSource.Item1}, {lightSource.Item2}, {lightSource.Item3}) has intensity: {lightIntensity}")
        Next
    End Sub

    ' Predict future furniture placement based on current arrangement
    Public Function PredictPlacement(itemName As String, lightSourcesData As List(Of Tuple(Of Double, Double, Double))) As Tuple(Of Double, Double, Double)
        ' Simulate predicting future furniture placement based on current arrangement
        Dim random = New Random()
        ' Each coordinate draws its own random index, so X, Y and Z may come from three different
        ' light sources. The upper bound of Random.Next is exclusive, so an empty list makes
        ' Next(0, 0) return 0 and the indexer throws ArgumentOutOfRangeException.
        Dim predictedX = lightSourcesData(random.Next(0, lightSourcesData.Count)).Item1
        Dim predictedY = lightSourcesData(random.Next(0, lightSourcesData.Count)).Item2
        Dim predictedZ = lightSourcesData(random.Next(0, lightSourcesData.Count)).Item3

        Console.WriteLine($"AI predicts placing {itemName} at ({predictedX}, {predictedY}, {predictedZ})")
        Return Tuple.Create(predictedX, predictedY, predictedZ)
    End Function

    ' Generate dynamic shadows for furniture items
    Public Sub GenerateShadows(furniture As Dictionary(Of String, Tuple(Of Double, Double, Double)), lightSource As Tuple(Of Double, Double, Double))
        ' Simulate generating dynamic shadows for furniture items
        For Each kvp In furniture
            ' The shadow is placed at the midpoint between the item and the light in X and Y,
            ' flattened onto the floor at Z = 0. Example: item (2, 4, 1) and light (4, 0, 3) give
            ' (3, 2, 0).
            Dim shadowX = (kvp.Value.Item1 + lightSource.Item1) / 2
            Dim shadowY = (kvp.Value.Item2 + lightSource.Item2) / 2
            Dim shadowZ = 0.0
            Console.WriteLine($"Shadow for {kvp.Key} at ({shadowX}, {shadowY}, {shadowZ})")
        Next
    End Sub

    ' Reduce energy consumption by optimizing room temperature
    Public Function OptimizeTemperature(roomDimensions As Tuple(Of Double, Double, Double), occupancy As Integer) As Double
        ' Simulate reducing energy consumption by optimizing room temperature
        Dim baseTemperature = 22.0 ' Assuming base comfort temperature
        Dim occupancyFactor = occupancy * 0.5
        ' All three dimensions are multiplied, so this value is a volume. Example: 5 x 6 x 3 = 90.
        ' With occupancy 4, the result is 22 + 2 - 0.09 = 23.91.
        Dim roomVolume = roomDimensions.Item1 * roomDimensions.Item2 * roomDimensions.Item3
        Dim optimalTemperature = baseTemperature + occupancyFactor - (roomVolume / 1000)
        Console.WriteLine($"Optimal room temperature calculated as {optimalTemperature}°C")
        Return optimalTemperature
    End Function

    ' Simulate and apply realistic textures to furniture items
    Public Sub ApplyTexture(furnitureName As String, textureFilePath As String)
        ' Simulate applying realistic textures to furniture items
        If File.Exists(textureFilePath) Then
            Console.WriteLine($"Applying texture from {textureFilePath} to {furnitureName}")
            ' Image.FromFile keeps the file locked until the image is disposed, and the Using
            ' block releases it.
            Dim textureImage = Image.FromFile(textureFilePath)
            Using textureImage
                ' Mock function to apply texture to furniture
                Dim textureSize = textureImage.Size
                Console.WriteLine($"Texture size: {textureSize.Width}x{textureSize.Height}")
            End Using
        Else
            Console.WriteLine($"Error: Texture file {textureFilePath} not found.")
        End If
    End Sub

    ' Check for edge collisions in room design
    Public Function CheckEdgeCollision(furnitureDimensions As Tuple(Of Double, Double, Double), roomDimensions As Tuple(Of Double, Double, Double)) As Boolean
        ' Simulate checking for edge collisions in room design
        Dim isEdgeCollision = False
        ' Sizes are compared, not positions. Each furniture dimension must lie strictly between 0
        ' and the matching room dimension, so a 2-wide item in a 2-wide room counts as a
        ' collision.
        If furnitureDimensions.Item1 <= 0 OrElse furnitureDimensions.Item1 >= roomDimensions.Item1 OrElse
           furnitureDimensions.Item2 <= 0 OrElse furnitureDimensions.Item2 >= roomDimensions.Item2 OrElse
           furnitureDimensions.Item3 <= 0 OrElse furnitureDimensions.Item3 >= roomDimensions.Item3 Then
            isEdgeCollision = True
        End If
        Console.WriteLine($"Edge collision detected? {isEdgeCollision}")
        Return isEdgeCollision
    End Function

    ' Animate furniture movement within the room
    Public Sub AnimateMovement(furnitureName As String, startPos As Tuple(Of Double, Double, Double), endPos As Tuple(Of Double, Double, Double), duration As Double)
        Dim totalFrames As Integer

        ' Simulate animating furniture movement within the room
        totalFrames = CInt(duration * 60)
        Dim deltaX As Double
        Dim deltaY As Double
        Dim deltaZ As Double
        Dim frames As Integer

        deltaX = (endPos.Item1 - startPos.Item1) / totalFrames
        deltaY = (endPos.Item2 - startPos.Item2) / totalFrames
        deltaZ = (endPos.Item3 - startPos.Item3) / totalFrames

        ' The loop bound is inclusive, so totalFrames + 1 positions are printed. The first is
        ' startPos and the last is endPos. Example: 1 s prints 61 positions.
        For frames = 0 To totalFrames
            Dim currentX = startPos.Item1 + (deltaX * frames)
            Dim currentY = startPos.Item2 + (deltaY * frames)
            Dim currentZ = startPos.Item3 + (deltaZ * frames)
            ' Mock function to animate furniture movement
            Console.WriteLine($"Animating {furnitureName} to ({currentX}, {currentY}, {currentZ})")

        Next
    End Sub

    ' Generate a blueprint of the room for precise measurements
    Public Function GenerateBlueprint(roomDimensions As Tuple(Of Double, Double, Double), scale As Double) As String
        Dim blueprintInfo As StringBuilder

        ' Simulate generating a blueprint of the room for precise measurements
        blueprintInfo = New StringBuilder()
        blueprintInfo.AppendLine("Room Blueprint:")
        ' Each dimension is multiplied by scale. Example: width 5 at scale 2 prints "Width: 10
        ' units".
        blueprintInfo.AppendLine($"Width: {roomDimensions.Item1 * scale} units")
        blueprintInfo.AppendLine($"Length: {roomDimensions.Item2 * scale} units")
        blueprintInfo.AppendLine($"Height: {roomDimensions.Item3 * scale} units")
        Console.WriteLine(blueprintInfo.ToString())
        Return blueprintInfo.ToString()
    End Function

    ' Simulate sound levels in the room based on furniture placement
    Public Sub SimulateSoundLevels(furnitureSoundLevels As Dictionary(Of String, Double), soundSourcePos As Tuple(Of Double, Double, Double))
        ' Simulate sound levels in the room based on furniture placement
        Dim sourceSoundLevel = furnitureSoundLevels.Values.Sum()
        Dim distanceToSource = System.Math.Sqrt(soundSourcePos.Item1 ^ 2 + (soundSourcePos.Item2 ^ 2) + (soundSourcePos.Item3 ^ 2))
        ' The result starts at 100, then subtracts half the source's distance from the origin and
        ' twice the summed furniture levels. Example: levels summing to 10 and a source at (6, 8,
        ' 0), which is 10 away, give 100 - 5 - 20 = 75.
        Dim adjustedSoundLevel = 100 - (distanceToSource * 0.5) - (sourceSoundLevel * 2)
        Console.WriteLine($"Simulated sound level at source ({soundSourcePos.Item1}, {soundSourcePos.Item2}, {soundSourcePos.Item3}): {adjustedSoundLevel} dB")
    End Sub

    ' Calculate and apply energy efficiency settings for rooms
    Public Function CalculateEnergyEfficiency(lightingIntensity As Double, temperature As Double, occupancyLevel As Double) As Double
        ' Simulate calculating and applying energy efficiency settings for rooms
        Dim efficiencyScore = lightingIntensity * 0.7 - (temperature * 0.1) - (occupancyLevel * 0.05)
        Console.WriteLine($"Calculated energy efficiency: {efficiencyScore}")
        Return efficiencyScore
    End Function

    ' Apply gradient color transitions for room walls
    Public Sub ApplyGradient(wallControl As Control, startColor As Color, endColor As Color, gradientAngle As Single)
        ' Simulate applying gradient color transitions for room walls
        Dim gradientBitmap As Image = New Bitmap(wallControl.Width, wallControl.Height)
        Using g = Graphics.FromImage(gradientBitmap)
            Dim gradientBrush As Brush
            ' The brush rectangle equals the filled area, so the gradient spans the whole control
            ' at the given angle.
            gradientBrush = New LinearGradientBrush(New Rectangle(0, 0, wallControl.Width, wallControl.Height), startColor, endColor, gradientAngle)
            Using gradientBrush
                g.FillRectangle(gradientBrush, New Rectangle(0, 0, wallControl.Width, wallControl.Height))
            End Using
        End Using
        wallControl.BackgroundImage = gradientBitmap
        ' With Stretch, the image is rescaled if the control is resized later; it is not redrawn.
        wallControl.BackgroundImageLayout = ImageLayout.Stretch
    End Sub

End Class
End Namespace
