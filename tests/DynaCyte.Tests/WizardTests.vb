''' <summary>
''' Drives Form1 through its steps as a user does, on files made in a temporary folder: an image,
''' a deformation file of 4 columns and one of 3. The folder's rsc/ serves Calculate as working folder.
''' </summary>
Public Class WizardTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder named by a fresh GUID, so tests never share files,
    ''' and Dispose deletes the folder with everything in it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "dynacyte-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly form As Global.DynaCyte.Form1

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with a fresh folder and an
    ''' open Form1 already browsed to it. The folder holds sub/ and rsc/, a 40x20 solid red PNG, a
    ''' two-row four-column deformation file and a one-row three-column one.
    ''' </summary>
    Sub New()
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        Directory.CreateDirectory(Path.Combine(folder, "rsc"))
        Using image As New Bitmap(40, 20)
            Using g = Graphics.FromImage(image)
                g.Clear(Color.Red)
            End Using
            image.Save(Path.Combine(folder, "cell.png"))
        End Using
        ' The second row has a leading space and doubled spaces; the tests find it unchanged in
        ' rtbDeformation, and the calculate test still expects it as a full output row.
        File.WriteAllText(Path.Combine(folder, "shape.txt"), "10 20 0.5 -0.25" & vbLf & " 30  40 1 2" & vbLf)
        File.WriteAllText(Path.Combine(folder, "three.txt"), "1 2 3" & vbLf)
        form = Wizard.Open()
        ' Browse needs the form to exist, because it walks the form's directory tree.
        Browse()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' Opens the tree from the drive node down to the temporary folder.
    ''' </summary>
    Private Sub Browse()
        ' Starts at the drive node whose text equals the folder's path root, then selects one
        ' child per path level. The walk relies on each selection having filled that node's
        ' children; otherwise First throws.
        Dim node = form.trvDirectories.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = Path.GetPathRoot(folder))
        form.trvDirectories.SelectedNode = node
        ' Substring drops the root, so with root C:\ a folder C:\Temp\dynacyte-ab12 leaves
        ' Temp\dynacyte-ab12, which splits into one name per tree level.
        For Each name In folder.Substring(node.Text.Length).Split(Path.DirectorySeparatorChar)
            node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = name)
            form.trvDirectories.SelectedNode = node
        Next
    End Sub

    Private Sub Pick(name As String)
        ' First throws when the name is not listed, so a missing file fails the test at this
        ' point. Setting Selected is the only way the tests choose a file.
        form.lstvFiles.Items.Cast(Of ListViewItem).First(Function(i) i.Text = name).Selected = True
    End Sub

    Private Function Listed() As String()
        ' Sorted, so the assertions do not depend on the order in which the form lists its files.
        Return form.lstvFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray()
    End Function

    ''' <summary>
    ''' Stage 2 needs only the image. Stage 3 adds shape.txt as the deformation file, and stage 4
    ''' creates out.txt as the output. Each stage presses Next, so Reach(4) leaves the form on step
    ''' 4.
    ''' </summary>
    Private Sub Reach(stage As Integer)
        Pick("cell.png")
        form.btnNext.PerformClick()
        ' In a single-line If, every statement after a colon belongs to the Then part, so Next is
        ' pressed only when the stage is reached.
        If stage > 2 Then Pick("shape.txt") : form.btnNext.PerformClick()
        If stage > 3 Then form.txtCreate.Text = "out" : form.btnCreate.PerformClick() : form.btnNext.PerformClick()
    End Sub

    <Fact>
    Sub BrowseListsSubfoldersOnceAndOnlyTheStepsFiles()
        Dim node = form.trvDirectories.SelectedNode
        ' At step 1 the folder shows both subfolders, and cell.png is its only listed file.
        Assert.Equal({"rsc", "sub"}, node.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t))
        Assert.Equal({"cell.png"}, Listed())
        ' Selecting a child and then returning to the parent must not add its children a second
        ' time, and the parent stays collapsed.
        form.trvDirectories.SelectedNode = node.Nodes(0)
        form.trvDirectories.SelectedNode = node
        Assert.False(node.IsExpanded)
        Assert.Equal(2, node.Nodes.Count)
    End Sub

    <Fact>
    Sub StepOneNeedsAnImageAndShowsItScaled()
        ' Messages returns every message box text in order, so a one-element array means exactly
        ' one box appeared.
        Assert.Equal({"You have to choose a cell image before continue."}, Messages(AddressOf form.btnNext.PerformClick))
        Pick("cell.png")
        ' The image is wider than it is tall. The centre pixel is red, but a pixel 5 rows from the
        ' top is not, so the picture is fitted with its ratio kept and leaves a band at the top.
        Using shot As New Bitmap(form.picImage.Width, form.picImage.Height)
            form.picImage.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
            Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(shot.Width \ 2, shot.Height \ 2).ToArgb())
            Assert.NotEqual(Color.Red.ToArgb(), shot.GetPixel(shot.Width \ 2, 5).ToArgb())
        End Using
        form.btnNext.PerformClick()
        Assert.Equal("Step 2: Select the Deformations file.", form.lblStage.Text)
        ' Step 2 lists only the two .txt files, no longer cell.png.
        Assert.Equal({"shape.txt", "three.txt"}, Listed())
    End Sub

    <Fact>
    Sub StepTwoGoesOnOnlyWithFourColumns()
        Reach(2)
        ' three.txt still loads into rtbDeformation, but Next refuses it and the form stays on
        ' step 2.
        Pick("three.txt")
        Assert.Equal({"The chosen input file doesn't have the correct number of columns."}, Messages(AddressOf form.btnNext.PerformClick))
        Assert.Equal("Step 2: Select the Deformations file.", form.lblStage.Text)
        Assert.Contains("1 2 3", form.rtbDeformation.Text)
        Pick("shape.txt")
        Assert.Contains(" 30  40 1 2", form.rtbDeformation.Text)
        form.btnNext.PerformClick()
        Assert.Equal("Step 3: Select the Output file.", form.lblStage.Text)
    End Sub

    <Fact>
    Sub StepThreeCreatesOrChoosesTheOutputFile()
        Reach(3)
        Assert.Equal({"You have to choose the output file before continue."}, Messages(AddressOf form.btnNext.PerformClick))
        Assert.Equal({"You have to choose a name for the output file"}, Messages(AddressOf form.btnCreate.PerformClick))
        ' Selecting shape.txt, which is the deformation file, as the output only raises an error.
        Assert.Equal({"The input and the output files must be different."}, Messages(Sub() Pick("shape.txt")))
        form.txtCreate.Text = "result"
        ' A carriage return in txtCreate creates result.txt in the browsed folder and adds it to
        ' the list.
        Wizard.Press(form.txtCreate, ControlChars.Cr)
        Assert.True(File.Exists(Path.Combine(folder, "result.txt")))
        Assert.Equal({"result.txt", "shape.txt", "three.txt"}, Listed())
        ' Selecting an existing file asks whether to overwrite it; answering Yes accepts three.txt
        ' as the output, so Next then proceeds.
        Assert.Equal({"The Output file alredy exists. Do you want to overwrite it?"}, Messages(Sub() Pick("three.txt"), DialogResult.Yes))
        form.btnNext.PerformClick()
        Assert.Equal("Step 4: Specify the substrate parameters and the calibration factor.", form.lblStage.Text)
    End Sub

    <Fact>
    Sub StepFourChecksEachParameter()
        Reach(4)
        ' Each text change is checked at once. A non-number restores the previous value 12, and -5
        ' leaves 5.
        form.txtE.Text = "12"
        Assert.Equal({"You must introduce a number."}, Messages(Sub() form.txtE.Text = "12x"))
        Assert.Equal("12", form.txtE.Text)
        Assert.Equal({"The value must be positive."}, Messages(Sub() form.txtE.Text = "-5"))
        Assert.Equal("5", form.txtE.Text)
        ' Poisson's ratio must lie strictly between -1 and 0.5; both ends show a message, and the
        ' field ends up empty.
        Assert.Equal({"The value must be greater than -1."}, Messages(Sub() form.txtSigma.Text = "-1"))
        Assert.Equal({"The value must be smaller than 0.5."}, Messages(Sub() form.txtSigma.Text = "0.5"))
        Assert.Equal("", form.txtSigma.Text)
        ' Enter in txtE moves the focus on to txtSigma.
        Wizard.Press(form.txtE, ControlChars.Cr)
        Assert.True(form.txtSigma.Focused)
        ' The calibration factor takes an arithmetic expression that is evaluated on Enter: 2*3/4
        ' gives 6/4 = 1.5, while 2**3 is rejected.
        form.txtFcal.Text = "2**3"
        Assert.Equal({"Check the specified calibration factor."}, Messages(Sub() Wizard.Press(form.txtFcal, ControlChars.Cr)))
        form.txtFcal.Text = "2*3/4"
        Wizard.Press(form.txtFcal, ControlChars.Cr)
        Assert.Equal("1.5", form.txtFcal.Text)
    End Sub

    <Fact>
    Sub PreviousReturnsToTheStepBefore()
        Reach(4)
        ' Going back keeps the deformation text loaded at step 2, and Previous is disabled again
        ' at step 1.
        form.btnPrevious.PerformClick()
        Assert.Equal("Step 3: Select the Output file.", form.lblStage.Text)
        form.btnPrevious.PerformClick()
        Assert.Equal("Step 2: Select the Deformations file.", form.lblStage.Text)
        Assert.Contains(" 30  40 1 2", form.rtbDeformation.Text)
        form.btnPrevious.PerformClick()
        Assert.Equal("Step 1: Select the Cell Image.", form.lblStage.Text)
        Assert.False(form.btnPrevious.Enabled)
    End Sub

    <Fact>
    Sub HelpTellsOfTheCurrentStep()
        Reach(2)
        ' Help shows the step 2 text, with its lines joined by CRLF.
        Assert.Equal({"Search the folder where the deformations file is stored." & vbCrLf _
                      & "Then choose the deformations file to analyze." & vbCrLf _
                      & "Finally click the ""Next"" button."}, Messages(AddressOf form.HelpToolStripMenuItem.PerformClick))
    End Sub

    <Fact>
    Sub CancelAsksAndNoKeepsTheWindow()
        ' Answering No leaves the form open.
        Assert.Equal({"Are you sure you want to close?"}, Messages(AddressOf form.btnCancel.PerformClick, DialogResult.No))
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Sub CalculateWritesTheParametersAndRunsTheSolver()
        ' The form's rsc paths are relative to the current directory. The test therefore copies
        ' the built Calc.exe into the folder's rsc and switches there, and Finally restores the
        ' directory even if a step throws.
        Dim working = Environment.CurrentDirectory
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Calc.exe"), Path.Combine(folder, "rsc", "Calc.exe"))
        Environment.CurrentDirectory = folder
        Try
            Reach(4)
            form.txtE.Text = "1000"
            form.txtSigma.Text = "0.3"
            form.txtH.Text = "100"
            form.txtDeltaH.Text = "5"
            form.txtFcal.Text = "2*3/4"
            form.btnNext.PerformClick()
        Finally
            Environment.CurrentDirectory = working
        End Try
        ' Backslashes are normalized, so the check holds whatever separator the form writes. The
        ' fourth line is h minus DeltaH: 100 - 5 = 95. The last line is the evaluated factor, 1.5.
        Assert.Equal({folder & "/cell.png", "1000", "100", "95", "0.3", folder & "/shape.txt", folder & "/out.txt", "1.5"},
                     File.ReadAllLines(Path.Combine(folder, "rsc", "param.dat")).Select(Function(l) l.Replace("\", "/")))
        ' Shear modulus 1000 / 2.6 ≈ 384.615, times 1.5 µm per pixel over 95, is about 6.073 per
        ' pixel of displacement. Positions scale by 1.5, so 10 20 becomes 15 30.
        Dim shear = 1000 / (2 * 1.3) * 1.5 / 95
        Dim expected = {New Double() {15, 30, shear * 0.5, shear * -0.25}, New Double() {45, 60, shear * 1, shear * 2}}
        Dim rows = File.ReadAllLines(Path.Combine(folder, "out.txt"))
        Assert.Equal(2, rows.Length)
        For r = 0 To 1
            ' Splitting on single spaces matches how the output joins its values; the comparison
            ' allows 9 decimal places.
            Dim values = rows(r).Split(" "c).Select(Function(x) Double.Parse(x, Globalization.CultureInfo.InvariantCulture)).ToArray()
            For c = 0 To 3
                Assert.Equal(expected(r)(c), values(c), 9)
            Next
        Next
        ' After the run, Next and the parameter fields are enabled again.
        Assert.True(form.btnNext.Enabled AndAlso form.txtE.Enabled)
    End Sub

    <Fact>
    Sub CalculateAsksForEachEmptyFieldAndWritesNothing()
        ' Fields are checked in the order E, Poisson's ratio, h, DeltaH, factor, and each Next
        ' reports only the first one missing.
        Reach(4)
        Dim working = Environment.CurrentDirectory
        Environment.CurrentDirectory = folder
        Try
            Dim calculate As Action = AddressOf form.btnNext.PerformClick
            Assert.Equal({"You have to specify a value of the Young's modulus."}, Messages(calculate))
            form.txtE.Text = "1000"
            Assert.Equal({"You have to specify a value of the Poison's ratio."}, Messages(calculate))
            form.txtSigma.Text = "0.3"
            Assert.Equal({"You have to specify the thikness of the substrate."}, Messages(calculate))
            form.txtH.Text = "100"
            Assert.Equal({"You have to specify the distance between the surface of the gel and the measurement plane."}, Messages(calculate))
            form.txtDeltaH.Text = "5"
            Assert.Equal({"You have to specify the calibration factor."}, Messages(calculate))
            form.txtFcal.Text = "2a3"
            Assert.Equal({"Check the specified calibration factor."}, Messages(calculate))
        Finally
            Environment.CurrentDirectory = working
        End Try
        ' Since no check passed, param.dat was never written.
        Assert.False(File.Exists(Path.Combine(folder, "rsc", "param.dat")))
    End Sub

    <Fact>
    Sub AboutOpensForm2()
        form.AboutToolStripMenuItem.PerformClick()
        ' Single fails unless exactly one Form2 is open. It is disposed here because the class's
        ' Dispose disposes only form.
        Dim about = Application.OpenForms.OfType(Of Global.DynaCyte.Form2)().Single()
        Assert.True(about.Visible)
        about.Dispose()
    End Sub
End Class
