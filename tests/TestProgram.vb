Imports System.Drawing.Imaging
Imports System.Reflection

''' <summary>
''' Starts the program's classes the way My.MyApplication does, in the tests' output folder, and
''' drives its controls as a user would.
''' </summary>
Friend Module TestProgram
    Private Const cAny As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>
    ''' The tileset picture's colours, three to a row.
    ''' </summary>
    Public ReadOnly SixColours As Color() = {Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Magenta, Color.Cyan}

    Public ReadOnly Property Editor As frmMapEditor
        Get
            Return clsUserInterface.Singleton.gMapEditorForm
        End Get
    End Property

    ''' <summary>
    ''' The working directory the program is started in; Nothing is Main.exe's folder.
    ''' </summary>
    Public WorkingDirectory As String

    ''' <summary>
    ''' Main.exe's folder, where the program keeps its files.
    ''' </summary>
    Public ReadOnly Property ProgramFolder As String
        Get
            Return Path.GetDirectoryName(GetType(clsEntities).Assembly.Location)
        End Get
    End Property

    ''' <summary>
    ''' Points the program's folder at Main.exe's folder, as when Main.exe runs, and sets the
    ''' working directory. Under a test host My.Application.Info would name the host's folder.
    ''' </summary>
    Private Sub UseProgramFolder()
        Dim rMain As Assembly = GetType(clsEntities).Assembly
        Dim rApplication As Object = rMain.GetType("Main.My.MyProject").GetProperty("Application", cAny).GetValue(Nothing)
        GetType(ApplicationServices.ApplicationBase).GetField("m_AssemblyInfo", cAny).SetValue(rApplication, New ApplicationServices.AssemblyInfo(rMain))
        Environment.CurrentDirectory = If(WorkingDirectory, ProgramFolder)
    End Sub

    Sub ClearFiles()
        UseProgramFolder()
        For Each rFolder In {"Blueprints", "Save"}
            If Directory.Exists(Path.Combine(ProgramFolder, rFolder)) Then Directory.Delete(Path.Combine(ProgramFolder, rFolder), True)
        Next
    End Sub

    ''' <summary>
    ''' Starts the program anew on the files that are there and shows its main form.
    ''' </summary>
    Function Start() As frmMain
        UseProgramFolder()
        Dim rOld As clsUserInterface = GetType(clsUserInterface).GetField("_Singleton", cAny).GetValue(Nothing)
        If rOld IsNot Nothing Then
            CType(GetType(clsUserInterface).GetField("_gTimer", cAny).GetValue(rOld), Timer)?.Stop()
            rOld.gMainForm?.Dispose()
            rOld.gMapEditorForm?.Dispose()
        End If
        For Each rType In {GetType(clsEntities), GetType(clsEngine), GetType(clsUserInterface)}
            rType.GetField("_Singleton", cAny).SetValue(Nothing, Nothing)
        Next
        GetType(clsPhysicalConnectionCollection).GetField("_Que", cAny).SetValue(Nothing, New Dictionary(Of String, Dictionary(Of String, ArrayList)))

        clsUserInterface.Singleton.subInitiate()
        clsUserInterface.Singleton.gMainForm.Show()
        Return clsUserInterface.Singleton.gMainForm
    End Function

    ''' <summary>
    ''' Runs bvAction and answers each modal box it opens: the box's text field, when it has one,
    ''' takes the next answer (Nothing keeps its text); from the next tick on its accept button is
    ''' pressed, or it is closed. Returns the boxes seen.
    ''' </summary>
    Function Answering(bvAction As Action, ParamArray bvAnswers() As String) As List(Of Form)
        Dim rSeen As New List(Of Form)
        Dim rAnswers As New Queue(Of String)(bvAnswers)
        Dim rTimer As New Timer With {.Interval = 100}
        AddHandler rTimer.Tick,
            Sub()
                For Each rBox In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                    If rSeen.Contains(rBox) Then
                        If rBox.AcceptButton IsNot Nothing Then
                            rBox.AcceptButton.PerformClick()
                        Else
                            rBox.Close()
                        End If
                        Continue For
                    End If
                    rSeen.Add(rBox)
                    Dim rField As Control = rBox.Controls.Cast(Of Control).FirstOrDefault(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown))
                    If rField IsNot Nothing AndAlso rAnswers.Count > 0 Then
                        Dim rAnswer As String = rAnswers.Dequeue()
                        If rAnswer IsNot Nothing Then rField.Text = rAnswer
                    End If
                Next
            End Sub
        rTimer.Start()
        Try
            bvAction()
        Finally
            rTimer.Stop()
        End Try
        Return rSeen
    End Function

    ''' <summary>
    ''' Imports a 96 x 64 picture of the six colours as tileset "six" through Menu -> Editor ->
    ''' Import tileset, answering its boxes. Returns the boxes seen.
    ''' </summary>
    Function ImportSixColours() As List(Of Form)
        Using rPicture As New Bitmap(96, 64), rGraphics As Graphics = Graphics.FromImage(rPicture)
            For rTile = 0 To 5
                rGraphics.FillRectangle(New SolidBrush(SixColours(rTile)), (rTile Mod 3) * 32, (rTile \ 3) * 32, 32, 32)
            Next
            rPicture.Save("six.png", ImageFormat.Png)
        End Using
        Return Answering(Sub() clsUserInterface.Singleton.gMainForm.tsmiImportTileset.PerformClick(), Path.GetFullPath("six.png"), Nothing)
    End Function

    ''' <summary>
    ''' Makes a Grass dynamic tile named "Grassy" from static tiles 2 to 5 in the map editor's
    ''' "Create new Dynamic Tile", double-clicking each tile.
    ''' </summary>
    Sub CreateGrass()
        clsUserInterface.Singleton.gMainForm.tsmiShowMapEditor.PerformClick()
        Dim rCreator As uctCreateNewDynamicTile = Editor.UctCreateNewDynamicTile1
        rCreator.cmbClass.SelectedItem = rCreator.cmbClass.Items.Cast(Of Object).First(Function(i) i.ToString = "Grass")
        For rTile = 2 To 5
            ClickPalette(Editor.pcbStaticTiles, rTile, "DoubleClick")
        Next
        Answering(Sub() rCreator.Button1.PerformClick(), "Grassy")
    End Sub

    ''' <summary>
    ''' Tileset, Grass tile, a red floor (ID 1) on slot (15, 15) and grass (ID 2) on it.
    ''' </summary>
    Sub PlaceGrassOnFloor()
        ClearFiles()
        Start()
        ImportSixColours()
        CreateGrass()
        ClickPalette(Editor.pcbStaticTiles, 1)
        ClickSlot(15, 15)
        ClickPalette(Editor.pcbDynamicTiles, 1)
        ClickSlot(15, 15)
    End Sub

    Sub Click(bvControl As Control)
        GetType(Control).GetMethod("OnClick", cAny).Invoke(bvControl, {EventArgs.Empty})
    End Sub

    Sub Mouse(bvControl As Control, bvEvent As String, bvButton As MouseButtons, bvX As Integer, bvY As Integer)
        GetType(Control).GetMethod("On" & bvEvent, cAny).Invoke(bvControl, {New MouseEventArgs(bvButton, 1, bvX, bvY, 0)})
    End Sub

    ''' <summary>
    ''' Moves onto slot (x, y) of the main view, which starts at slot 15 after a one-tile margin, and
    ''' clicks it.
    ''' </summary>
    Sub ClickSlot(bvX As Integer, bvY As Integer, Optional bvButton As MouseButtons = MouseButtons.Left)
        Dim rScreen As PictureBox = clsUserInterface.Singleton.gMainForm.pcbScreen1
        Mouse(rScreen, "MouseMove", MouseButtons.None, (bvX - 14) * 32 + 5, (bvY - 14) * 32 + 5)
        Mouse(rScreen, "MouseClick", bvButton, (bvX - 14) * 32 + 5, (bvY - 14) * 32 + 5)
    End Sub

    ''' <summary>
    ''' Moves onto the n-th tile of a palette, three to a row, and clicks it.
    ''' </summary>
    Sub ClickPalette(bvPalette As PictureBox, bvTile As Integer, Optional bvEvent As String = "MouseClick", Optional bvButton As MouseButtons = MouseButtons.Left)
        Dim rX As Integer = ((bvTile - 1) Mod 3) * 32 + 5
        Dim rY As Integer = ((bvTile - 1) \ 3) * 32 + 5
        Mouse(bvPalette, "MouseMove", MouseButtons.None, rX, rY)
        Mouse(bvPalette, bvEvent, bvButton, rX, rY)
    End Sub

    ''' <summary>
    ''' The colour drawn in the middle of slot (x, y) of the main view.
    ''' </summary>
    Function ViewColour(bvX As Integer, bvY As Integer) As Integer
        Return CType(clsUserInterface.Singleton.gMainForm.pcbScreen1.BackgroundImage, Bitmap).GetPixel((bvX - 14) * 32 + 16, (bvY - 14) * 32 + 16).ToArgb
    End Function
End Module
