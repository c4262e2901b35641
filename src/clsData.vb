''' <summary>
''' Shared helpers for saving and loading. Every path is built from the application folder, whatever
''' the working directory.
''' </summary>
Public Class clsData
    'Contains helper functions to save/load Data

#Region " ConstValues "

    ''' <summary>
    ''' Tile size in pixels. Schema lines store pixel offsets equal to tile index times these
    ''' values, and fncDefineFloor divides by them to get the tile index back, so changing them
    ''' makes existing schema files point at other tiles.
    ''' </summary>
    Public Const cTileHightInPixels = 32
    Public Const cTileWidthInPixels = 32

    ''' <summary>
    ''' These are relative folder names; the methods below join them onto
    ''' My.Application.Info.DirectoryPath with a backslash.
    ''' </summary>
    Public Const cSave = "Save"
    Public Const cSaveFloor = "Save\Floor"
    Public Const cSaveEntities = "Save\Entities"
    Public Const cBlueprints = "Blueprints"

    ''' <summary>
    ''' Resolves to Blueprints\Insolation.txt under the application folder; fncLoadInsolation
    ''' creates the file when it is absent.
    ''' </summary>
    Public Const cBlueprintsInsolation = cBlueprints & "\Insolation.txt"
    Public Const cBlueprintsStaticTiles = cBlueprints + "\StaticTiles"
    Public Const cBlueprintsDynamicTiles = cBlueprints + "\DynamicTiles"

    ''' <summary>
    ''' Starts with a backslash, so the two counter paths below join without an extra separator and
    ''' become Blueprints\ID.ctr and Save\ID.ctr.
    ''' </summary>
    Public Const cIDCounterFile = "\ID.ctr"
    Public Const cBlueprintsIDCounterFile = cBlueprints & cIDCounterFile
    Public Const cInstanceIDCounterFile = cSave & cIDCounterFile

    ''' <summary>
    ''' These are compared with FileInfo.Extension, which includes the leading dot, so the dot must
    ''' stay in each constant.
    ''' </summary>
    Public Const cBlueprintFileExtension = ".bpt"
    Public Const cFloorFileExtension = ".flr"
    Public Const cEntityFileExtension = ".ent"

    ''' <summary>
    ''' A tile set's .nht file holds one number, the count of whole tiles across its image.
    ''' subImportNewTiles writes it and fncGetAmountOfHorizontalTiles reads it.
    ''' </summary>
    Public Const cNHT_Extension = ".nht"
    Public Const cDynamicBP = "DynamicBP"
    Public Const cPNG_Extension = ".png"
    Public Const cSchematFileExtension = ".scm"

    ''' <summary>
    ''' Format pattern that pads numeric IDs to five digits, so ID 7 becomes 00007 in file names.
    ''' Sorting by name then follows numeric order for IDs up to 99999.
    ''' </summary>
    Public Const cIDStyle = "00000"

    ''' <summary>
    ''' Reads and writes that pass an encoding use UTF-8 through this field.
    ''' </summary>
    Private Shared msEncoding As System.Text.Encoding = System.Text.Encoding.UTF8

    ''' <summary>
    ''' Keys written before "=" in blueprint, floor and entity files. Readers split each line at its
    ''' first "=", so a key must not contain "=".
    ''' </summary>
    Structure FileValues
        Public Const ID = "ID"
        Public Const Classification = "Classification"
        Public Const BlueprintsTypeOrTileSetName = "BlueprintsTypeOrTileSetName"
        Public Const Dynamic = "Dynamic"
        Public Const Height = "Height"
        Public Const Image = "Image"
        Public Const Floor = "Floor"
        Public Const IsPassable = "IsPassable"
        Public Const BlueprintID = "BlueprintID"
        Public Const MapSlotY = "MapSlotY"
        Public Const MapSlotX = "MapSlotX"
        Public Const ConnectionID = "ConnectionID"
        Public Const MapSlotOrder = "MapSlotOrder"
        Public Const BlueprintName = "BlueprintName"
        Public Const InstanceName = "InstanceName"
        Public Const Unnamed = "Unnamed"
        ''' <summary>
        ''' fnSaveEntityInstance appends a running number to this key (Connection1, Connection2, …)
        ''' and writes three |-separated fields as the value.
        ''' </summary>
        Public Const Connection = "Connection" 'StoringFormat ConnectionID|IDOFEntity1|TypeOfConnectionEnum|IDOFEntity2
        Public Const EnergyFromSunInJoul = "EnergyFromSunInJoul"
    End Structure
    Structure FileRelatedValues
        ''' <summary>
        ''' Separates fields in schema lines, in Image values, in connection values and in
        ''' insolation lines. cTagValueDelimiter joins a tag's key and value inside an Image value.
        ''' </summary>
        Public Const cDelimiter As Char = "|"
        Public Const cTagValueDelimiter As Char = ":"
    End Structure
#End Region

#Region " Load "

    ''' <summary>
    ''' Reads each .ent file in Save\Entities into its own key/value dictionary. Creating the folder
    ''' first means GetFiles finds an empty folder on a first run. No sort is applied, so the order
    ''' is whatever GetFiles returns.
    ''' </summary>
    Public Shared Function fncLoadNonFloorEntities() As ArrayList
        Dim lvDir = My.Application.Info.DirectoryPath & "\Save\Entities"
        Dim lvCollection As New ArrayList

        If My.Computer.FileSystem.DirectoryExists(lvDir) = False Then
            My.Computer.FileSystem.CreateDirectory(lvDir)
        End If

        For Each lvFilePath In My.Computer.FileSystem.GetFiles(lvDir)
            If My.Computer.FileSystem.GetFileInfo(lvFilePath).Extension = cEntityFileExtension Then
                lvCollection.Add(fncLoadEntityFromFile(lvFilePath))
            End If
        Next
        Return lvCollection
    End Function

    ''' <summary>
    ''' Splits each line at its first "=", so a value may itself contain "=": "A=b=c" gives key A
    ''' and value b=c. A line without "=" makes IndexOf return -1, and Substring then throws. A
    ''' repeated key makes Dictionary.Add throw.
    ''' </summary>
    Public Shared Function fncLoadEntityFromFile(ByVal bvFullPath As String) As Dictionary(Of String, String)
        Dim lvDic As New Dictionary(Of String, String)

        Dim lvIndexOfDelimiter As Integer
        Dim lvKey As String
        Dim lvValue As String

        Dim lvContent() = System.IO.File.ReadAllLines(bvFullPath, msEncoding)

        For Each lvLine In lvContent
            lvIndexOfDelimiter = lvLine.IndexOf("=")
            lvKey = lvLine.Substring(0, lvIndexOfDelimiter)
            lvValue = lvLine.Substring(lvIndexOfDelimiter + "=".Length)
            lvDic.Add(lvKey, lvValue)
        Next
        Return lvDic
    End Function

    ''' <summary>
    ''' Paths are sorted as plain strings. With the five-digit padded IDs this gives numeric order,
    ''' so 00002_Grass.bpt comes before 00010_Grass.bpt.
    ''' </summary>
    Public Shared Function fncLoadFloorBlueprintsFromAllFolder(ByVal bvFullDirectoryOfFloorBlueprints As String) As ArrayList
        If My.Computer.FileSystem.DirectoryExists(bvFullDirectoryOfFloorBlueprints) = False Then
            My.Computer.FileSystem.CreateDirectory(bvFullDirectoryOfFloorBlueprints)
        End If
        Dim lvArrayList As New ArrayList
        For Each lvFilePath In My.Computer.FileSystem.GetFiles(bvFullDirectoryOfFloorBlueprints).OrderBy(Function(lvPath) lvPath)
            ' Only .bpt files become entries. The .png, .scm and .nht files that share a tile set
            ' folder are skipped.
            If My.Computer.FileSystem.GetFileInfo(lvFilePath).Extension = cBlueprintFileExtension Then
                lvArrayList.Add(fncLoadBlueprintsFromFile(lvFilePath))
            End If
        Next
        Return lvArrayList
    End Function

    ''' <summary>
    ''' Uses the same first-"=" parsing as fncLoadEntityFromFile, with the same failure on lines
    ''' that have no "=" and on repeated keys.
    ''' </summary>
    Public Shared Function fncLoadBlueprintsFromFile(ByVal bvFullPath As String) As Dictionary(Of String, String)
        Dim lvDic As New Dictionary(Of String, String)

        Dim lvIndexOfDelimiter As Integer
        Dim lvKey As String
        Dim lvValue As String

        Dim lvContent() = System.IO.File.ReadAllLines(bvFullPath, msEncoding)

        For Each lvLine In lvContent
            lvIndexOfDelimiter = lvLine.IndexOf("=")
            lvKey = lvLine.Substring(0, lvIndexOfDelimiter)
            lvValue = lvLine.Substring(lvIndexOfDelimiter + "=".Length)
            lvDic.Add(lvKey, lvValue)
        Next
        Return lvDic
    End Function

    ''' <summary>
    ''' Goes through the same folder loader, so dynamic blueprints come back sorted by their padded
    ''' IDs.
    ''' </summary>
    Public Shared Function fncLoadDynamicFloorBP() As ArrayList
        Dim lvDir = My.Application.Info.DirectoryPath & "\" & cBlueprintsDynamicTiles
        Return fncLoadFloorBlueprintsFromAllFolder(lvDir)
    End Function


    ''' <summary>
    ''' Repeats the key=value parsing inline for each .flr file in Save\Floor. Missing folders are
    ''' created first, so this returns an empty list instead of failing.
    ''' </summary>
    Public Shared Function fncLoadAllFloorInstances() As ArrayList
        Dim lvListOfSavedInstances As New ArrayList

        Dim lvName = cSaveFloor
        Dim lvDir = My.Application.Info.DirectoryPath & "\" & lvName
        If My.Computer.FileSystem.DirectoryExists(lvDir) = False Then
            My.Computer.FileSystem.CreateDirectory(lvDir)
        End If

        For Each lvFilePath In My.Computer.FileSystem.GetFiles(lvDir)
            If My.Computer.FileSystem.GetFileInfo(lvFilePath).Extension = cFloorFileExtension Then
                Dim lvBlueprint As New Dictionary(Of String, String)

                Dim lvIndexOfDelimiter As Integer
                Dim lvKey As String
                Dim lvValue As String

                Dim lvContent() = System.IO.File.ReadAllLines(lvFilePath, msEncoding)
                For Each lvLine In lvContent
                    lvIndexOfDelimiter = lvLine.IndexOf("=")
                    lvKey = lvLine.Substring(0, lvIndexOfDelimiter)
                    lvValue = lvLine.Substring(lvIndexOfDelimiter + "=".Length)
                    lvBlueprint.Add(lvKey, lvValue)
                Next
                lvListOfSavedInstances.Add(lvBlueprint)
            End If
        Next
        Return lvListOfSavedInstances
    End Function

    ''' <summary>
    ''' Loads all .bpt files of one tile set folder, Blueprints\StaticTiles\&lt;name&gt;, in ID
    ''' order.
    ''' </summary>
    Public Shared Function fncLoadAllStaticEntityBPFromTilseSetFolder(bvTileSetName As String) As ArrayList
        Dim lvName As String = cBlueprintsStaticTiles + "\" + bvTileSetName
        Dim lvDir = My.Application.Info.DirectoryPath & "\" & lvName
        Return fncLoadFloorBlueprintsFromAllFolder(lvDir)
    End Function

    ''' <summary>
    ''' Cuts a tile set image into 32x32 sprites at the offsets listed in its .scm schema. Returns
    ''' Nothing when the image is missing. Otherwise each schema ID maps to a list holding the ID,
    ''' the sprite bitmap and then the remaining schema fields.
    ''' </summary>
    Public Shared Function fncLoadTileSetAndSplitAccordingToSchemaFile(bvFileName As String) As Dictionary(Of String, ArrayList)

        Dim lvImagePath As String = My.Application.Info.DirectoryPath & "\Blueprints\StaticTiles\" & bvFileName & "\" & bvFileName & cPNG_Extension
        ' Turns the backslashes into the platform's separator so the existence check and FromFile
        ' work where the separator is not a backslash.
        lvImagePath = lvImagePath.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If My.Computer.FileSystem.FileExists(lvImagePath) = False Then
            Return Nothing
        End If

        ' The bitmap keeps its file open until it is disposed after the loop.
        Dim lvImageHolder As System.Drawing.Bitmap = System.Drawing.Bitmap.FromFile(lvImagePath)

        Dim lvReturnDic As New Dictionary(Of String, ArrayList)

        Dim lvPath As String
        Dim lvExtension As String

        lvExtension = My.Computer.FileSystem.GetFileInfo(lvImagePath).Extension
        ' Puts the schema path beside the image, so ...\Grass\Grass.png becomes
        ' ...\Grass\Grass.scm. Replace swaps every occurrence of the extension text in the path,
        ' not only the last.
        lvPath = lvImagePath.Replace(lvExtension, cSchematFileExtension)

        Dim lvStream As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(lvPath, msEncoding)

        Dim lvLine As ArrayList

        Dim lvID As String
        Dim lvX As Integer
        Dim lvY As Integer
        While Not lvStream.EndOfStream
            ' The split fields are strings. Assigning them to Integer uses Visual Basic's implicit
            ' conversion, so "64" becomes 64, and non-numeric text throws.
            lvLine = fnReadSchemaLine(lvStream.ReadLine())
            lvID = lvLine(0).ToString
            lvX = lvLine(1)
            lvY = lvLine(2)

            ' A fresh bitmap per tile. The source rectangle at pixel offset x,y is copied to the
            ' sprite's origin at the same size, so the sprite is not scaled.
            Dim lvNewSprite As New Bitmap(clsData.cTileWidthInPixels, clsData.cTileHightInPixels)
            Using lvGraph As Graphics = Graphics.FromImage(lvNewSprite)
                Dim lvSourceRectangle As New Rectangle(lvX, lvY, clsData.cTileWidthInPixels, clsData.cTileHightInPixels)
                Dim lvDestinationRectangle As New Rectangle(0, 0, clsData.cTileWidthInPixels, clsData.cTileHightInPixels)
                lvGraph.DrawImage(lvImageHolder, lvDestinationRectangle, lvSourceRectangle, GraphicsUnit.Pixel)
            End Using

            ' Layout per entry: index 0 is the ID, index 1 is the sprite, and later indices hold
            ' the tags.
            Dim lvList As New ArrayList
            lvList.Add(lvID)
            lvList.Add(lvNewSprite)

            ' Removing index 0 three times drops the ID, left and top fields. For example
            ' "5|128|0|Floor" leaves only "Floor" to append.
            lvLine.RemoveAt(0)
            lvLine.RemoveAt(0)
            lvLine.RemoveAt(0)
            lvList.AddRange(lvLine)
            lvLine.Clear()

            ' A schema that lists the same ID twice makes Add throw.
            lvReturnDic.Add(lvID, lvList)
        End While
        ' Closing the reader and disposing the source image release both files. The cut sprites
        ' are separate bitmaps and stay usable.
        lvStream.Close()
        lvImageHolder.Dispose()

        Return lvReturnDic
    End Function
#End Region

#Region " Blueprints "
    ''' <summary>
    ''' Strips the extension by its length, so "a.b.png" gives "a.b".
    ''' </summary>
    Public Shared Function fncGetFileNameWithoutExtension(bvPath As String) As String
        Dim lvFileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(bvPath)
        Dim lvExtension As String = lvFileInfo.Extension
        Return lvFileInfo.Name.Remove(lvFileInfo.Name.Length - lvExtension.Length)
    End Function

    ''' <summary>
    ''' Builds a new tile set: it copies the image into Blueprints\StaticTiles\&lt;name&gt;, writes
    ''' one schema line and one Floor blueprint per whole tile, and then writes the .scm and .nht
    ''' files.
    ''' </summary>
    Public Shared Sub subImportNewTiles(bvPath As String, bvNewTilesetName As String)
        ' Stop breaks into the debugger when the path is empty, before anything is copied.
        If bvPath = "" Then
            Stop
        End If

        Dim lvFileInfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(bvPath)
        Dim lvExtension As String = lvFileInfo.Extension

        Dim lvFolderpath As String = My.Application.Info.DirectoryPath & "\Blueprints\StaticTiles\" & bvNewTilesetName
        My.Computer.FileSystem.CreateDirectory(lvFolderpath)

        Dim lvImagePath As String = lvFolderpath & "\" & bvNewTilesetName & lvExtension
        ' CopyFile with no overwrite argument throws if the target already exists, for example
        ' when a tile set of the same name is imported again.
        My.Computer.FileSystem.CopyFile(bvPath, lvImagePath)

        ' The image is opened only to read its size.
        Dim lvImageHolder As System.Drawing.Bitmap = System.Drawing.Bitmap.FromFile(lvImagePath.Replace("\"c, IO.Path.DirectorySeparatorChar))

        ' Whole tiles only: a part-tile column or row at the edge is left out.
        Dim lvIntX As Integer = lvImageHolder.Width \ cTileWidthInPixels
        Dim lvIntY As Integer = lvImageHolder.Height \ cTileHightInPixels
        ' Disposed at once so the copied image file is not held open.
        lvImageHolder.Dispose()

        Dim lvSchema As String = ""
        Dim lvIDcounter As Integer = 0

        ' IDs run row by row from 1, so a 96x64 image gives 3 columns and 2 rows, and ID 4 sits at
        ' left 0, top 32.
        For y = 0 To lvIntY - 1
            For x = 0 To lvIntX - 1
                lvIDcounter += 1
                ' Tags are Nothing, so each line holds only ID|left|top; fncDefineFloor can add
                ' tags later.
                lvSchema = lvSchema & fncCreateSchemaLine(lvIDcounter.ToString, x, y, Nothing) & Environment.NewLine

                ' Each tile gets a blueprint with classification Floor and one Image entry of tile
                ' set name and tile ID. Tile 4 of set Grass is written to 00004_Grass.bpt.
                Dim lvCollection As New ArrayList
                lvCollection.Add(New clsKeyValuePair(bvNewTilesetName, lvIDcounter.ToString))
                fncSaveStaticEntityBPToFile(lvIDcounter.ToString, "Floor", lvCollection, bvNewTilesetName)

            Next
        Next

        Dim lvSchemaPath = lvFolderpath & "\" & bvNewTilesetName & cSchematFileExtension
        ' Append is False, so a schema already at this path is replaced.
        My.Computer.FileSystem.WriteAllText(lvSchemaPath, lvSchema, False, msEncoding)

        Dim lvNHT = lvFolderpath & "\" & bvNewTilesetName & cNHT_Extension
        ' Stores the column count, for example 3 for a 96-pixel-wide image.
        My.Computer.FileSystem.WriteAllText(lvNHT, lvIntX.ToString, False, msEncoding)

    End Sub

    ''' <summary>
    ''' Reads key|value lines into a dictionary from Integer to Single. A default twelve-line file
    ''' is written first if none exists.
    ''' </summary>
    Public Shared Function fncLoadInsolation() As Dictionary(Of Integer, Single)
        Dim lvFilePath = My.Application.Info.DirectoryPath & "\" & cBlueprintsInsolation

        Dim lvReturnDic As New Dictionary(Of Integer, Single)
        '-------

        Dim lvIndexOfDelimiter As Integer
        Dim lvKey As String
        Dim lvValue As String

        Dim lvContent() As String

        Dim lvCreateNewFile As String = ""
        If My.Computer.FileSystem.FileExists(lvFilePath.Replace("\"c, IO.Path.DirectorySeparatorChar)) = False Then
            lvCreateNewFile = "1|0.95" & Environment.NewLine & "2|1.48" & Environment.NewLine & "3|2.54" & Environment.NewLine & "4|4" & Environment.NewLine & "5|5.39" & Environment.NewLine & "6|6.2" & Environment.NewLine & "7|6.01" & Environment.NewLine & "8|5.26" & Environment.NewLine & "9|3.99" & Environment.NewLine & "10|2.41" & Environment.NewLine & "11|1.06" & Environment.NewLine & "12|0.73"
            My.Computer.FileSystem.WriteAllText(lvFilePath, lvCreateNewFile, False, msEncoding)
        End If

        ' Keys and values are strings here and are converted to Integer and Single on Add. The
        ' Single conversion follows the current culture's decimal separator.
        lvContent = System.IO.File.ReadAllLines(lvFilePath)
        For Each lvLine In lvContent
            lvIndexOfDelimiter = lvLine.IndexOf(FileRelatedValues.cDelimiter)
            lvKey = lvLine.Substring(0, lvIndexOfDelimiter)
            ' Adding 1 skips the single-character delimiter.
            lvValue = lvLine.Substring(lvIndexOfDelimiter + 1)
            lvReturnDic.Add(lvKey, lvValue)
        Next

        '-------
        Return lvReturnDic
    End Function
#End Region

    ''' <summary>
    ''' Entity instance IDs come from Save\ID.ctr. That counter is separate from the blueprint
    ''' counter, so the two sequences can repeat each other's numbers.
    ''' </summary>
    Public Shared Function GetNewEntityID() As String
        Return fncGetID(My.Application.Info.DirectoryPath & "\" & cInstanceIDCounterFile)
    End Function

    Public Shared Function GetNewDynamicFloorBPID() As String
        Return fncGetID(My.Application.Info.DirectoryPath & "\" & cBlueprintsIDCounterFile)
    End Function

    ''' <summary>
    ''' Counter in a text file. It is created with "0" when missing, then read, increased by one,
    ''' written back and returned, so the first call returns "1". Each call uses up a number even if
    ''' the caller never saves anything with it.
    ''' </summary>
    Private Shared Function fncGetID(bvFullPath As String) As String
        If My.Computer.FileSystem.FileExists(bvFullPath.Replace("\"c, IO.Path.DirectorySeparatorChar)) = False Then
            My.Computer.FileSystem.WriteAllText(bvFullPath, "0", False, msEncoding)
        End If

        Dim lvContent = My.Computer.FileSystem.ReadAllText(bvFullPath, msEncoding)
        ' CInt parses the text, one is added, and assigning back to the String variable turns it
        ' into text again: "41" becomes "42".
        lvContent = CInt(lvContent) + 1
        My.Computer.FileSystem.WriteAllText(bvFullPath, lvContent, False, msEncoding)
        Return lvContent
    End Function

#Region " Saving "

    ''' <summary>
    ''' Returns the column count written at import, converting the file's text to Integer.
    ''' </summary>
    Public Shared Function fncGetAmountOfHorizontalTiles(bvTileSetName As String) As Integer
        Dim lvTempFilepath As String = My.Application.Info.DirectoryPath & "\" & cBlueprintsStaticTiles & "\" & bvTileSetName & "\" & bvTileSetName & cNHT_Extension
        Return My.Computer.FileSystem.ReadAllText(lvTempFilepath, msEncoding)
    End Function

    ''' <summary>
    ''' Writes one .flr file named after the Value of the first pair, so the list's first element
    ''' must be the identifying pair. Every element must be a clsKeyValuePair or the loop cast
    ''' throws. An existing file of that name is replaced.
    ''' </summary>
    Public Shared Function fnSaveFloorInstance(ByRef brKeyValuePair As ArrayList) As Boolean

        Dim lvContent As String = ""
        Dim lvName As String = CType(brKeyValuePair(0), clsKeyValuePair).Value
        For Each lvPair As clsKeyValuePair In brKeyValuePair
            lvContent = lvContent & lvPair.Key & "=" & lvPair.Value & Environment.NewLine
        Next
        My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\" & cSaveFloor & "\" & lvName & cFloorFileExtension, lvContent, False, msEncoding)
        Return True

    End Function

    ''' <summary>
    ''' The list holds key/value pairs, which are written as key=value, and ends with an ArrayList
    ''' of clsPhysicalConnection. The last element is read as that list, and any element that is not
    ''' a pair is skipped in the first loop.
    ''' </summary>
    Public Shared Function fnSaveEntityInstance(ByRef brKeyValuePair As ArrayList) As Boolean

        Dim lvContent As String = ""
        Dim lvName As String = CType(brKeyValuePair(0), clsKeyValuePair).Value
        For Each lvPair As Object In brKeyValuePair
            If TypeOf lvPair Is clsKeyValuePair Then
                Dim lvKVP = CType(lvPair, clsKeyValuePair)
                lvContent = lvContent & lvKVP.Key & "=" & lvKVP.Value & Environment.NewLine
            End If
        Next
        Dim lvCounter As Integer = 0
        For Each lvConnection As clsPhysicalConnection In CType(brKeyValuePair(brKeyValuePair.Count - 1), ArrayList)
            lvCounter += 1
            ' For example, a third connection gives Connection3=<EntityA ID>|<type name>|<EntityB
            ' ID>.
            lvContent = lvContent & FileValues.Connection & lvCounter & "=" & lvConnection.EntityA.ID & "|" & lvConnection.ConnectionType.ToString & "|" & lvConnection.EntityB.ID & Environment.NewLine
        Next
        My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\" & cSaveEntities & "\" & lvName & cEntityFileExtension, lvContent, False, msEncoding)
        Return True

    End Function

    ''' <summary>
    ''' Rewrites the schema line for one ID in one tile set. Its pixel position stays, and its tags
    ''' are replaced with bvTags. Other lines are copied unchanged.
    ''' </summary>
    Public Shared Function fncDefineFloor(bvID As String, bvName As String, bvTags As ArrayList) As Boolean
        Dim lvPath As String = My.Application.Info.DirectoryPath & "\Blueprints\StaticTiles\" & bvName & "\" & bvName & cSchematFileExtension

        'Load file
        Dim lvContent() = System.IO.File.ReadAllLines(lvPath)

        Dim lvNewContent As String = ""
        For Each lvLine In lvContent
            ' A newline is added before every line except the first, so the file gets no trailing
            ' newline.
            If lvNewContent <> "" Then
                lvNewContent = lvNewContent & Environment.NewLine
            End If

            ' Matching the ID together with "|" keeps ID 1 from matching the line of ID 12.
            If lvLine.StartsWith(bvID & "|") Then
                'Formate "ID+"|(X*32)|(Y*32)|StaticOrDynamicTag|Bedingung1<ItemTag,OrEntityTag

                Dim lvLineData As ArrayList = fnReadSchemaLine(lvLine)
                Dim lvLeft As Integer = lvLineData(1)
                Dim lvTop As Integer = lvLineData(2)

                ' Pixels are turned back into tile indices, which fncCreateSchemaLine multiplies
                ' again: left 64 gives 64/32 = 2, and the line is written with 64 again.
                lvLine = fncCreateSchemaLine(bvID, lvLeft / cTileWidthInPixels, lvTop / cTileHightInPixels, bvTags)
            End If
            lvNewContent = lvNewContent & lvLine
        Next


        My.Computer.FileSystem.WriteAllText(lvPath, lvNewContent, False, msEncoding)

        Return True
    End Function

    ''' <summary>
    ''' Dynamic blueprints go to Blueprints\DynamicTiles, so ID 12 becomes 00012_DynamicBP.bpt. The
    ''' ID must parse as an integer for Format.
    ''' </summary>
    Public Shared Function fncSaveDynamicEntityBPToFile(bvEntityBP As clsEntityBP) As String
        Dim lvFullPathOfBlueprint As String = My.Application.Info.DirectoryPath & "\Blueprints\DynamicTiles\" & Format(CInt(bvEntityBP.ID), cIDStyle) & "_DynamicBP.bpt"
        Return fncSaveStaticOrDynamicEntityBPToFile(bvEntityBP.ClassNameClean, bvEntityBP, lvFullPathOfBlueprint)
    End Function

    ''' <summary>
    ''' Static blueprints are named &lt;padded ID&gt;_&lt;tile set&gt;.bpt inside their tile set
    ''' folder, which is the pattern subImportNewTiles uses.
    ''' </summary>
    Public Shared Function fncSaveStaticEntityBPToFile(ByVal bvClassification As String, ByVal bvEntityBP As clsEntityBP, ByVal bvTileSetName As String) As String
        Dim lvFullPathOfBlueprint As String = My.Application.Info.DirectoryPath & "\Blueprints\StaticTiles\" & bvTileSetName & "\" & Format(CInt(bvEntityBP.ID), cIDStyle) & "_" & bvTileSetName & cBlueprintFileExtension
        Return fncSaveStaticOrDynamicEntityBPToFile(bvClassification, bvEntityBP, lvFullPathOfBlueprint)
    End Function

    ''' <summary>
    ''' The file content is the four header lines, a newline, and then one Image line per sprite
    ''' connection with its tags. Any file at the path is replaced, and the path is returned.
    ''' </summary>
    Public Shared Function fncSaveStaticOrDynamicEntityBPToFile(ByVal bvClassification As String, ByVal bvEntityBP As clsEntityBP, ByVal bvFullPathOfBlueprint As String) As String
        Dim lvContent As String

        lvContent = fncWriteStartOfBlueprintFileContent(bvEntityBP.ID, bvEntityBP.Name, bvClassification)

        lvContent = lvContent & Environment.NewLine

        lvContent = lvContent & fncWriteImageIDForBlueprintFileContent(bvEntityBP.CollectionOfSprites)

        My.Computer.FileSystem.WriteAllText(bvFullPathOfBlueprint, lvContent, False, msEncoding)
        Return bvFullPathOfBlueprint


    End Function

    ''' <summary>
    ''' The ArrayList contains clsKeyValuePair.
    ''' Key = Tileset name
    ''' Value = ID+ of Key (e.g "1")
    ''' </summary>
    Public Shared Function fncSaveStaticEntityBPToFile(ByVal bvID As String, ByVal bvClassification As String, ByVal bvFilenamesAndIDs As ArrayList, ByVal bvTileSetName As String) As String

        ' Same naming as the clsEntityBP overload, for callers that have only the ID and the tile
        ' set/ID pairs.
        Dim lvFullPathOfBlueprint As String = My.Application.Info.DirectoryPath & "\Blueprints\StaticTiles\" & bvTileSetName & "\" & Format(CInt(bvID), cIDStyle) & "_" & bvTileSetName & cBlueprintFileExtension
        Return fncSaveStaticOrDynamicEntityBPToFile(bvID, bvClassification, bvFilenamesAndIDs, lvFullPathOfBlueprint)
    End Function

    Public Shared Function fncSaveStaticOrDynamicEntityBPToFile(ByVal bvID As String, ByVal bvClassification As String, ByVal bvFilenamesAndIDs As ArrayList, ByVal bvFullPathOfBlueprint As String) As String

        ' The name is Nothing, so the written BlueprintName line has an empty value.
        Dim lvContent As String = fncWriteStartOfBlueprintFileContent(bvID, Nothing, bvClassification)

        lvContent = lvContent & Environment.NewLine

        lvContent = lvContent & fncWriteImageIDForBlueprintFileContent(bvFilenamesAndIDs)

        My.Computer.FileSystem.WriteAllText(bvFullPathOfBlueprint, lvContent, False, msEncoding)

        Return bvFullPathOfBlueprint
    End Function

    ''' <summary>
    ''' Writes Image1=&lt;tile set&gt;|&lt;ID&gt;, Image2=… from the pairs, joined by newlines with
    ''' none at the end.
    ''' </summary>
    Public Shared Function fncWriteImageIDForBlueprintFileContent(bvFilenamesAndIDs As ArrayList) As String
        Dim lvContent As String = ""
        Dim lvCounter As Integer = 0

        For Each lvTilesetCollection As clsKeyValuePair In bvFilenamesAndIDs
            lvCounter += 1
            If lvCounter > 1 Then
                lvContent = lvContent + Environment.NewLine
            End If

            lvContent = lvContent & FileValues.Image & lvCounter & "=" & lvTilesetCollection.Key & "|" & lvTilesetCollection.Value
        Next
        Return lvContent
    End Function

    ''' <summary>
    ''' Deletes the floor's .flr file. DeleteFile throws if the file does not exist.
    ''' </summary>
    Public Shared Sub subDeleteFloor(ByVal bvFloorID As String)
        My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\" & cSaveFloor & "\" & bvFloorID & cFloorFileExtension)
    End Sub

    Public Shared Sub SubDeleteEntity(ByVal bvEntityID As String)
        ' Deletes the entity's .ent file, with the same exception when the file is absent.
        My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\" & cSaveEntities & "\" & bvEntityID & cEntityFileExtension)
    End Sub

    ''' <summary>
    ''' Header lines ID, Classification, BlueprintName and IsPassable. IsPassable is written as 1
    ''' every time here.
    ''' </summary>
    Public Shared Function fncWriteStartOfBlueprintFileContent(ByVal bvID As String, ByVal bvName As String, ByVal bvClassification As String) As String
        Return FileValues.ID & "=" & bvID & Environment.NewLine & FileValues.Classification & "=" & bvClassification & Environment.NewLine & FileValues.BlueprintName & "=" & bvName & Environment.NewLine & FileValues.IsPassable & "=1"
    End Function

    ''' <summary>
    ''' Like the ArrayList overload, but each sprite's tile-state tags are appended as key:value
    ''' fields: Image1=Grass|4|Wet:1.
    ''' </summary>
    Public Shared Function fncWriteImageIDForBlueprintFileContent(ByVal bvSpriteCollection As clsCollectionOfBlueprintConnectionsToSprites) As String
        Dim lvContent As String = ""
        Dim lvCounter As Integer = 0

        For Each lvConnectionHolder As clsBlueprintConnectionToSprite In bvSpriteCollection.List
            lvCounter += 1
            If lvCounter > 1 Then
                lvContent = lvContent + Environment.NewLine
            End If

            lvContent = lvContent & FileValues.Image & lvCounter & "=" & lvConnectionHolder.Sprite.TileSetName & "|" & lvConnectionHolder.Sprite.ID


            For Each lvKeyPair As KeyValuePair(Of String, String) In lvConnectionHolder.TileStates.Tags
                lvContent = lvContent & "|" & lvKeyPair.Key & FileRelatedValues.cTagValueDelimiter & lvKeyPair.Value
            Next

        Next

        Return lvContent
    End Function

#Region " Schema "
    ''' <summary>
    ''' Create a text line containing (ID|LeftInPixels|TopInPixels|Tag1|Tag2|Tag3 ...)
    ''' </summary>
    Public Shared Function fncCreateSchemaLine(bvID As String, bvLeftInTiles As Integer, bvTopInTiles As Integer, ByVal bvTags As ArrayList) As String
        Dim lvLine As String

        ' Tile indices become pixel offsets: x 2 and y 1 give ID|64|32.
        lvLine = bvID & "|" & CStr(bvLeftInTiles * cTileWidthInPixels) & "|" & CStr(bvTopInTiles * cTileHightInPixels)

        ' Nothing is allowed and yields a line with no tags.
        If bvTags IsNot Nothing Then
            For Each lvTag As String In bvTags
                lvLine = lvLine & "|" & lvTag
            Next
        End If

        Return lvLine
    End Function

    ''' <summary>
    ''' The returned ArrayList contains in the first field the ID then in the second field the posX and in third the posY.
    ''' </summary>
    Public Shared Function fnReadSchemaLine(ByVal bvLine As String) As ArrayList
        'Formate "ID+"|(X*32)|(Y*32)|StaticOrDynamicTag|Bedingung1<ItemTag,OrEntityTag
        Dim lvReturnList As New ArrayList
        ' Returns the raw string fields. "5|128|0" gives "5", "128" and "0". Callers read indices
        ' 1 and 2, so a line needs at least three fields.
        lvReturnList.AddRange(bvLine.Split("|"c))
        Return lvReturnList
    End Function

#End Region

#End Region


End Class
''' <summary>
''' A pair whose Key and Value are fixed in the constructor and cannot change afterwards.
''' </summary>
Public Class clsKeyValuePair
    Public ReadOnly Key As String
    Public ReadOnly Value As String
    Public Sub New(ByVal bvKey As String, ByVal bvValue As String)
        Key = bvKey
        Value = bvValue
    End Sub
End Class
