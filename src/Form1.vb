''' <summary>
''' Runs a four-step wizard that collects the inputs for an external force calculation: a cell
''' image, a deformations text file, an output text file, and numeric substrate and calibration
''' values. The Stage field (1 to 4) decides what the shared folder tree, file list and preview
''' show, and Next and Previous move it one step while showing or hiding the matching controls. Each
''' step's folder selection is kept as a saved TreeViewEventArgs and replayed into
''' trvDirectories_AfterSelect with exp_next set, which relists that folder under the new step's
''' file filter without toggling the node. On Calculate the values are checked, written in a fixed
''' line order to rsc\param.dat, and rsc/Calc.exe is run and waited for while the inputs are
''' disabled.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Current wizard step, 1 to 4. Every handler branches on it, and only Next and Previous change
    ''' it.
    ''' </summary>
    Dim Stage As Integer = 1
    ''' <summary>
    ''' Full path of the chosen image. It stays Nothing until a file is picked in step 1, and Next
    ''' will not leave step 1 while it is Nothing. picImage_Paint also reads it.
    ''' </summary>
    Dim ImagePath As String
    ''' <summary>
    ''' Last folder selection listed while Stage was 1. Next replays it when entering step 2, so
    ''' step 2 starts in the image folder, and Previous replays it when coming back to step 1.
    ''' </summary>
    Dim eImage As TreeViewEventArgs
    ''' <summary>
    ''' Path of the deformations file chosen in step 2. It is also compared with the output path so
    ''' the two files stay distinct.
    ''' </summary>
    Dim InputPath As String
    ''' <summary>
    ''' Folder selection recorded in step 2. It is replayed when entering step 3 and when returning
    ''' to step 2.
    ''' </summary>
    Dim eInput As TreeViewEventArgs
    ''' <summary>
    ''' Output file path, set either by selecting a file or by btnCreate_Click in step 3. It goes
    ''' back to Nothing when the user declines an overwrite or picks the input file.
    ''' </summary>
    Dim OutputPath As String
    ''' <summary>
    ''' Folder selection recorded in step 3. It is replayed after a file is created and when
    ''' returning from step 4.
    ''' </summary>
    Dim eOutput As TreeViewEventArgs
    Dim strUnits() As String 'Vector containing the units of storing units. Usually Hard discs, CD's and DVD's.
    ''' <summary>
    ''' Numeric inputs, filled from the text boxes only after Calculate passes validation, then
    ''' written to param.dat.
    ''' </summary>
    Dim Elastic, Sigma, h As Double
    Dim DeltaH, Fcal As Double
    ''' <summary>
    ''' Last accepted text of each input box. A TextChanged handler puts it back when new text is
    ''' rejected.
    ''' </summary>
    Dim E_previous, Sigma_previous, H_previous, DeltaH_previous, Fcal_previous As String
    Dim dot_fcal As Boolean = False
    ''' <summary>
    ''' Set just before code calls trvDirectories_AfterSelect itself, so that call relists the
    ''' folder without collapsing or expanding the node. AfterSelect clears it again.
    ''' </summary>
    Dim exp_next As Boolean = False
    ''' <summary>
    ''' Instruction text shown in lblInfo for the current step. Next and Previous rebuild it on each
    ''' step change.
    ''' </summary>
    Dim message As String

    ''' <summary>
    ''' Sets up step 1. Only the folder tree, the file list and the picture preview are visible, and
    ''' the tree gets one root node per logical drive.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblStage.Text = "Step 1: Select the Cell Image." 'Initialize screen
        message = "Search the folder where the image is stored." & ControlChars.CrLf _
                   & "Then choose the image to analyze." & ControlChars.CrLf _
                   & "Finally click the ""Next"" button."
        lblInfo.Text = message
        strUnits = System.Environment.GetLogicalDrives() 'Get array with the diferent stories units
        trvDirectories.Show()
        lstvFiles.Show()
        picImage.Show()
        ' Controls that belong to later steps start hidden. Next and Previous show them when their
        ' step is reached.
        rtbDeformation.Hide()
        btnCreate.Hide()
        txtCreate.Hide()

        lblE.Hide()
        txtE.Hide()
        lblSigma.Hide()
        txtSigma.Hide()
        lblH.Hide()
        txtH.Hide()
        lblDelta.Hide()
        lblH0.Hide()
        txtDeltaH.Hide()
        gpbSubstrate.Hide()
        gpbCalibration.Hide()


        ' The loop runs 1 to Length and indexes with i - 1, so each drive string becomes one root
        ' node. Image index 2 is used for both the normal and the selected icon.
        For i = 1 To strUnits.Length
            Dim drive As TreeNode = New TreeNode(strUnits(i - 1), 2, 2) 'Create a node for each item in the array
            trvDirectories.Nodes.Add(drive)
        Next

        'Add tooltips
        Me.ttpTips.SetToolTip(Me.trvDirectories, "Choose the directory in which the image is stored.")
        Me.ttpTips.SetToolTip(Me.lstvFiles, "Choose the image to analyze.")
        Me.ttpTips.SetToolTip(Me.picImage, "Preview of the image.")
        Me.ttpTips.SetToolTip(Me.btnCancel, "Cancel and close the program.")
        Me.ttpTips.SetToolTip(Me.btnNext, "Continue to choose the deformations file.")
        Me.ttpTips.SetToolTip(Me.btnCreate, "Create a new output file with the specified name.")
        Me.ttpTips.SetToolTip(Me.txtCreate, "Specify the name of a new output file and press create.")
        Me.ttpTips.SetToolTip(Me.txtE, "Value of the Elastic Modulus.")
        Me.ttpTips.SetToolTip(Me.txtSigma, "Value of the Young's Modulus.")
        Me.ttpTips.SetToolTip(Me.txtH, "Value of the thickness of the substrate.")
        Me.ttpTips.SetToolTip(Me.txtDeltaH, "Distance of the control bits to the surface.")
        Me.ttpTips.SetToolTip(Me.txtFcal, "Value of the Calibration Factor.")


    End Sub

    ''' <summary>
    ''' Close raises FormClosing, so Cancel goes through the same confirmation as the window's close
    ''' box.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Close()

    End Sub

    ''' <summary>
    ''' The folder path of a node. FullPath joins the node texts with "\", so below the root "/" of
    ''' Mono it reads "/\tmp", which is taken for a network path: the "\" after that root is dropped.
    ''' </summary>
    Private Function FolderPath(ByVal node As TreeNode) As String
        Return node.FullPath.Replace("/\", "/")
    End Function

    ''' <summary>
    ''' Handles both user clicks and replays of a saved selection. It toggles the node only on a
    ''' user click, loads the node's subfolders the first time it is opened, lists the folder's
    ''' files that suit the current stage, and records the event args for that stage.
    ''' </summary>
    Private Sub trvDirectories_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvDirectories.AfterSelect
        'Refresh files

        Dim dir As System.IO.DirectoryInfo
        Dim subdirs() As System.IO.DirectoryInfo
        Dim subdir As System.IO.DirectoryInfo
        Dim subnode As TreeNode


        ' A user click collapses an expanded node or expands a collapsed one. A replay (exp_next
        ' True) leaves the node as it is and clears the flag, so the next click behaves normally
        ' again.
        If exp_next = False Then
            If e.Node.IsExpanded = True Then
                e.Node.Collapse()
            Else
                e.Node.Expand()
            End If
        Else
            exp_next = False
        End If

        ' If the node's path is not an existing folder, neither block below runs and the file list
        ' keeps its previous items.
        dir = New System.IO.DirectoryInfo(FolderPath(e.Node))
        If dir.Exists = True Then

            ' A folder that may not be listed is reported and leaves the file list empty.
            Try
                subdirs = dir.GetDirectories
            Catch ex As UnauthorizedAccessException
                MsgBox("You don't have permission to open this folder.", MsgBoxStyle.Information, "Information")
                lstvFiles.Items.Clear()
                Exit Sub
            End Try

            ' Children are added only while the node has none, so reselecting a folder does not
            ' duplicate entries. Folders created later are not picked up once the node has
            ' children.
            If e.Node.Nodes.Count = 0 Then
                For Each subdir In subdirs
                    ' Subfolders use image index 1 when unselected and 2 when selected.
                    subnode = New TreeNode(subdir.Name, 1, 2)
                    e.Node.Nodes.Add(subnode)
                Next
                e.Node.Expand()
            End If

        End If

        Dim files() As System.IO.FileInfo
        Dim fileInfo As System.IO.FileInfo

        If dir.Exists = True Then
            ' The list is cleared only after GetFiles returns, then refilled according to the
            ' stage.
            files = dir.GetFiles
            lstvFiles.Items.Clear()


            If Stage = 1 Then

                For Each fileInfo In files
                    ' The extension is upper-cased, so ".Jpg" and ".JPG" both match. Each image
                    ' type gets its own image index, and files of any other type are left out.
                    Select Case fileInfo.Extension.ToUpper
                        Case ".BMP", ".PNG", ".WMF"
                            lstvFiles.Items.Add(fileInfo.Name, 3)
                        Case ".JPG", ".JPEG"
                            lstvFiles.Items.Add(fileInfo.Name, 4)
                        Case ".GIF"
                            lstvFiles.Items.Add(fileInfo.Name, 5)
                        Case ".TIF", ".TIFF"
                            lstvFiles.Items.Add(fileInfo.Name, 6)
                    End Select
                Next

                ' Keeps the selection so this step can be restored later. During a replay, this
                ' records the replayed folder under the new stage.
                eImage = e

            ElseIf Stage = 2 Then

                For Each fileInfo In files

                    ' Steps 2 and 3 both list only .txt files, because the deformations file and
                    ' the output file are plain text.
                    If fileInfo.Extension.ToUpper = ".TXT" Then
                        lstvFiles.Items.Add(fileInfo.Name, 7)
                    End If

                Next

                eInput = e

            ElseIf Stage = 3 Then

                For Each fileInfo In files

                    If fileInfo.Extension.ToUpper = ".TXT" Then

                        lstvFiles.Items.Add(fileInfo.Name, 7)
                    End If

                Next

                ' On entering step 3 the replayed eInput lands here, so eOutput starts as the
                ' deformations folder until the user picks another.
                eOutput = e

            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns the selected list item into a full path for the current stage's variable, then reacts
    ''' to it. Step 1 repaints the preview, step 2 loads the file into the text preview, and step 3
    ''' checks the file against the input and asks before reusing it.
    ''' </summary>
    Private Sub lstvFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstvFiles.SelectedIndexChanged
        Dim strPath As String

        If lstvFiles.SelectedItems.Count > 0 Then 'If there is an item selected
            ' A drive root already ends with the separator, for example "C:\" or "/", so the separator
            ' is added only for deeper folders.
            If FolderPath(trvDirectories.SelectedNode).EndsWith(System.IO.Path.DirectorySeparatorChar) Then 'Depending of the directory that we choose some path writing varies
                If Stage = 1 Then
                    ImagePath = FolderPath(trvDirectories.SelectedNode) & lstvFiles.SelectedItems(0).Text
                ElseIf Stage = 2 Then
                    InputPath = FolderPath(trvDirectories.SelectedNode) & lstvFiles.SelectedItems(0).Text
                ElseIf Stage = 3 Then
                    OutputPath = FolderPath(trvDirectories.SelectedNode) & lstvFiles.SelectedItems(0).Text
                    ' strPath joins the name typed in txtCreate to the same folder. It lets step 3
                    ' recognise the file btnCreate_Click has just made.
                    strPath = FolderPath(trvDirectories.SelectedNode) & txtCreate.Text
                End If
            Else
                If Stage = 1 Then
                    ' For a deeper folder the separator is added here. For example, folder
                    ' "C:\data" and file "a.txt" give "C:\data\a.txt".
                    ImagePath = FolderPath(trvDirectories.SelectedNode) & "\" & lstvFiles.SelectedItems(0).Text
                ElseIf Stage = 2 Then
                    InputPath = FolderPath(trvDirectories.SelectedNode) & "\" & lstvFiles.SelectedItems(0).Text
                ElseIf Stage = 3 Then
                    OutputPath = FolderPath(trvDirectories.SelectedNode) & "\" & lstvFiles.SelectedItems(0).Text
                    strPath = FolderPath(trvDirectories.SelectedNode) & "\" & txtCreate.Text
                End If
            End If
        Else
            ' With nothing selected, the current step's path is cleared, which makes Next refuse
            ' to continue.
            If Stage = 1 Then
                ImagePath = Nothing
            ElseIf Stage = 2 Then
                InputPath = Nothing
            ElseIf Stage = 3 Then
                OutputPath = Nothing
                strPath = Nothing
            End If
        End If

        If Stage = 1 Then
            picImage.Invalidate()
        ElseIf Stage = 2 Then
            ' In Visual Basic, comparing with Nothing is also true for an empty string, so a
            ' cleared selection empties the preview.
            If InputPath = Nothing Then
                rtbDeformation.Text = Nothing
            Else
                ' The file is loaded as plain text, so its contents are shown unformatted.
                rtbDeformation.LoadFile(InputPath, RichTextBoxStreamType.PlainText)
            End If
        ElseIf Stage = 3 Then
            If OutputPath <> Nothing Then

                If OutputPath = InputPath Then
                    MsgBox("The input and the output files must be different.", MsgBoxStyle.Information, "Choose a different file")
                    OutputPath = Nothing
                Else
                    Dim DeleteAnswer As MsgBoxResult
                    ' A file whose name matches the text in txtCreate is the one just created, so
                    ' it is reused without asking. Any other existing file needs confirmation.
                    If OutputPath = strPath Then
                        DeleteAnswer = MsgBoxResult.Yes
                    Else
                        DeleteAnswer = MsgBox("The Output file alredy exists. Do you want to overwrite it?", MsgBoxStyle.YesNo, "Delete?")
                    End If
                    If DeleteAnswer = MsgBoxResult.No Then
                        OutputPath = Nothing

                    Else
                        ' The writer is opened in append mode and given no text, which creates the
                        ' file if it is absent.
                        Dim outfile As New System.IO.StreamWriter(OutputPath, True)
                        Dim outtext As String = Nothing
                        outfile.Write(outtext)
                        outfile.Close()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the image from disk on every paint, draws it scaled to fit the box with its aspect
    ''' ratio kept and centred on the other axis, then releases it. TIFF files are listed in step 1
    ''' but get no preview.
    ''' </summary>
    Private Sub picImage_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImage.Paint
        If IsNothing(ImagePath) = False Then

            If Not ImagePath.EndsWith(".tif") And Not ImagePath.EndsWith(".tiff") And Not ImagePath.EndsWith(".TIF") And Not ImagePath.EndsWith(".TIFF") Then

                ' Paths are built with "\", which is swapped for the platform's separator so
                ' loading also works where "/" is the separator.
                Dim objImage As Bitmap = CType(Bitmap.FromFile(ImagePath.Replace("\", System.IO.Path.DirectorySeparatorChar), True), Bitmap)
                Dim objGraphics As Graphics
                Dim sngScaleX As Double
                Dim sngScaleY As Double
                objGraphics = e.Graphics

                ' These are the ratios of image size to box size. The larger ratio marks the axis
                ' that limits the fit.
                sngScaleX = objImage.Size.Width / picImage.Size.Width
                sngScaleY = objImage.Size.Height / picImage.Size.Height

                ' Example: an 800 x 600 image in a 400 x 400 box gives scales 2 and 1.5. The width
                ' limits, so the image is drawn 400 x 300 at y = (400 - 300) \ 2 = 50.
                If sngScaleX > sngScaleY Then
                    objGraphics.DrawImage(objImage, 0, (picImage.Size.Height - CInt(objImage.Size.Height / sngScaleX)) \ 2, picImage.Size.Width, CInt(objImage.Size.Height / sngScaleX))

                Else
                    objGraphics.DrawImage(objImage, (picImage.Size.Width - CInt(objImage.Size.Width / sngScaleY)) \ 2, 0, CInt(objImage.Size.Width / sngScaleY), picImage.Size.Height)
                End If

                objImage.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resizing the box changes the scale, so the preview is repainted.
    ''' </summary>
    Private Sub picImage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.Resize
        picImage.Invalidate()
    End Sub

    ''' <summary>
    ''' Moves forward one step once the current step has its input. In step 4 the button reads
    ''' "Calculate"; there it checks the parameters and runs the external calculation.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        Dim reader As System.IO.StreamReader
        Dim charArray() As Char
        Dim EOF As Boolean
        Dim Columns As Integer
        Dim l As Integer
        Select Case Stage 'Distinguish the different Stages
            Case 1
                If IsNothing(ImagePath) Then
                    MsgBox("You have to choose a cell image before continue.", MsgBoxStyle.Information, "Information")
                Else
                    ' Stage is raised before the replay below, so the saved image folder is
                    ' relisted with step 2's .txt filter, and that call also stores it as eInput.
                    Stage = Stage + 1
                    btnPrevious.Enabled = True

                    picImage.Hide()
                    rtbDeformation.Show()

                    exp_next = True
                    trvDirectories_AfterSelect(Me, eImage)

                    Me.ttpTips.SetToolTip(Me.trvDirectories, "Choose the directory in which the deformations file is stored.")
                    Me.ttpTips.SetToolTip(Me.lstvFiles, "Choose the deformations file to analyze.")
                    Me.ttpTips.SetToolTip(Me.rtbDeformation, "Preview of the deformations file.")
                    Me.ttpTips.SetToolTip(Me.btnPrevious, "Go back to choose another image.")
                    Me.ttpTips.SetToolTip(Me.btnNext, "Continue to choose the output file.")

                    lblStage.Text = "Step 2: Select the Deformations file."
                    message = "Search the folder where the deformations file is stored." & ControlChars.CrLf _
                               & "Then choose the deformations file to analyze." & ControlChars.CrLf _
                               & "Finally click the ""Next"" button."
                    lblInfo.Text = message
                End If

            Case 2
                If IsNothing(InputPath) Then
                    MsgBox("You have to choose the input deformations before continue.", MsgBoxStyle.Information, "Information")
                Else

                    ' Only the first line of the deformations file is read, to check its format.
                    reader = New System.IO.StreamReader(InputPath, False)
                    EOF = False
                    l = 0
                    Columns = 0
                    charArray = reader.ReadLine
                    reader.Close()

                    ' Counts columns as runs of non-space characters. A column starts at index 0
                    ' if that character is not a space, or wherever a non-space follows a space.
                    ' Example: "1 2  3 4" gives 4. Only the space character separates columns.
                    While EOF = False
                        If l = charArray.Length Then
                            EOF = True
                        Else
                            If l = 0 Then
                                If charArray(l) <> " " Then
                                    Columns = Columns + 1
                                End If
                            Else
                                If charArray(l) <> " " And charArray(l - 1) = " " Then
                                    Columns = Columns + 1
                                End If
                            End If
                        End If
                        l = l + 1
                    End While

                    ' Moving on requires a first line with exactly four columns. Any other file is
                    ' refused with a message, and the stage stays at 2.
                    If Columns = 4 Then
                        Stage = Stage + 1
                        exp_next = True
                        ' Stage is already 3 here, so the replay lists .txt files and records the
                        ' folder as eOutput.
                        trvDirectories_AfterSelect(Me, eInput)

                        btnCreate.Show()
                        txtCreate.Show()
                        txtCreate.Text = Nothing

                        ' The text box is disabled while step 3 is shown, and its text is cleared
                        ' below.
                        rtbDeformation.Enabled = False

                        Me.ttpTips.SetToolTip(Me.trvDirectories, "Choose the directory in which the output file is stored.")
                        Me.ttpTips.SetToolTip(Me.lstvFiles, "Choose the output file to store the results.")

                        Me.ttpTips.SetToolTip(Me.btnPrevious, "Go back to choose another deformations file.")
                        Me.ttpTips.SetToolTip(Me.btnNext, "Continue to choose the substrate parameters.")

                        lblStage.Text = "Step 3: Select the Output file."
                        message = "Search the folder where the output file is going to be stored." & ControlChars.CrLf _
                                   & "Then choose or create the output file." & ControlChars.CrLf _
                                   & "Finally click the ""Next"" button."
                        lblInfo.Text = message
                        rtbDeformation.Text = Nothing
                    Else
                        MsgBox("The chosen input file doesn't have the correct number of columns.", MsgBoxStyle.Information, "Information")
                    End If
                End If

            Case 3
                If IsNothing(OutputPath) Then
                    MsgBox("You have to choose the output file before continue.", MsgBoxStyle.Information, "Information")
                Else
                    ' Step 4 swaps the file browser for the parameter fields and renames Next to
                    ' Calculate.
                    Stage = Stage + 1

                    rtbDeformation.Hide()
                    trvDirectories.Hide()
                    lstvFiles.Hide()
                    btnCreate.Hide()
                    txtCreate.Hide()

                    lblE.Show()
                    txtE.Show()
                    lblSigma.Show()
                    txtSigma.Show()
                    lblH.Show()
                    txtH.Show()
                    lblDelta.Show()
                    lblH0.Show()
                    txtDeltaH.Show()
                    gpbCalibration.Show()
                    gpbSubstrate.Show()

                    btnNext.Text = "Calculate"

                    txtE.Focus()

                    Me.ttpTips.SetToolTip(Me.btnPrevious, "Go back to choose another output file.")
                    Me.ttpTips.SetToolTip(Me.btnNext, "Calculate the forces.")

                    lblStage.Text = "Step 4: Specify the substrate parameters and the calibration factor."
                    message = "Specify the substrate properties and the calibration factor." & ControlChars.CrLf _
                               & "Click the ""Calculate"" button to proceed."
                    lblInfo.Text = message
                End If

            Case 4
                ' Every field must be non-empty. They are checked in the order E, Sigma, H,
                ' DeltaH, calibration factor, and only the first empty one is reported. The
                ' TextChanged handlers have already applied the ranges while the user typed.
                If txtE.Text = Nothing Then
                    MsgBox("You have to specify a value of the Young's modulus.", MsgBoxStyle.Information, "E")
                Else
                    If txtSigma.Text = Nothing Then
                        MsgBox("You have to specify a value of the Poison's ratio.", MsgBoxStyle.Information, "Sigma")
                    Else
                        If txtH.Text = Nothing Then
                            MsgBox("You have to specify the thikness of the substrate.", MsgBoxStyle.Information, "H")
                        Else
                            If txtDeltaH.Text = Nothing Then
                                MsgBox("You have to specify the distance between the surface of the gel and the measurement plane.", MsgBoxStyle.Information, "Delta H")
                            Else
                                If txtFcal.Text = Nothing Then
                                    MsgBox("You have to specify the calibration factor.", MsgBoxStyle.Information, "Calibration factor")
                                Else

                                    ' This local hides the field of the same name. The field is
                                    ' set further down as Me.Fcal.
                                    Dim Fcal As Double
                                    Dim Fchar() As Char = "a"
                                    Dim EOS As Boolean = False
                                    Dim j As Integer = 0
                                    Dim i As Integer = 0
                                    Dim m As Integer = -2
                                    Dim s As String = txtFcal.Text

                                    ' The expression may contain only numbers joined by "*" or
                                    ' "/". Leading or trailing operators are refused. Doubled
                                    ' operators are refused too, because Split then yields an
                                    ' empty piece that is not numeric.
                                    If s.First = "/" Or s.First = "*" Or s.Last = "/" Or s.Last = "*" Or s.Split("*"c, "/"c).Any(Function(t) Not IsNumeric(t)) Then
                                        MsgBox("Check the specified calibration factor.", MsgBoxStyle.Information, "Calibration factor")
                                        Exit Sub
                                    Else

                                        ' Evaluates strictly left to right, with no operator
                                        ' precedence. j scans the string; at each operator or at
                                        ' the end, i and m mark the first and last index of the
                                        ' number just ended (m + 2 skips the operator), and the
                                        ' operator just before index i decides whether to multiply
                                        ' or divide.
                                        While EOS = False

                                            If j = s.Length OrElse s(j) = "*" OrElse s(j) = "/" Then
                                                ' Worked example for "10/2*3". At j = 2 the piece is
                                                ' indexes 0..1, "10", so Fcal = 10. At j = 4 the
                                                ' piece is "2" after "/", giving 5. At j = 5, the
                                                ' end, the piece is "3" after "*", giving 15.
                                                i = m + 2
                                                m = j - 1
                                                ReDim Preserve Fchar(m - i)
                                                s.CopyTo(i, Fchar, 0, m - i + 1)

                                                If i = 0 Then
                                                    ' The first number sets the starting value.
                                                    Fcal = CDbl(New String(Fchar))
                                                Else
                                                    If s(i - 1) = "/" Then
                                                        ' Division by zero does not throw for Double; it
                                                        ' gives infinity or NaN.
                                                        Fcal = Fcal / CDbl(New String(Fchar))
                                                    ElseIf s(i - 1) = "*" Then
                                                        Fcal = Fcal * CDbl(New String(Fchar))
                                                    End If
                                                End If
                                            End If

                                            If j = s.Length Then
                                                EOS = True
                                            Else
                                                j = j + 1
                                            End If

                                        End While

                                        ' The result is rounded to three decimals and written
                                        ' back, so the box shows the evaluated number instead of
                                        ' the expression.
                                        Fcal = Math.Round(Fcal, 3)
                                        txtFcal.Text = Fcal

                                        ' A negative result, possible with a number such as "-2",
                                        ' is reported and its sign dropped.
                                        If Fcal < 0 Then
                                            MsgBox("The calibration factor must be positive.", MsgBoxStyle.Information, "Must be positive")
                                            txtFcal.Text = -Fcal
                                            ' Reading back through the text box keeps the local
                                            ' equal to the shown value.
                                            Fcal = txtFcal.Text
                                        End If

                                    End If

                                    'Collect Data
                                    Elastic = txtE.Text
                                    ' Each text box is converted to Double implicitly when
                                    ' assigned.
                                    Sigma = txtSigma.Text
                                    h = txtH.Text
                                    DeltaH = txtDeltaH.Text
                                    Me.Fcal = txtFcal.Text

                                    ' The file is deleted first because the writer below appends;
                                    ' without this, each run would add another set of lines. The
                                    ' path is relative, so it resolves against the current working
                                    ' directory.
                                    If System.IO.File.Exists("rsc\param.dat") Then
                                        System.IO.File.Delete("rsc\param.dat")
                                    End If

                                    ' The lines are written in a fixed order, and the fourth one
                                    ' is derived. For example, H = 50 and DeltaH = 2 write 48 as
                                    ' the measurement depth.
                                    Dim OUT As New System.IO.StreamWriter("rsc\param.dat", True)
                                    OUT.WriteLine(ImagePath)    'Nombre fichero con la imagen
                                    OUT.WriteLine(CStr(Elastic))      'Modulo de Young (MPa)
                                    OUT.WriteLine(CStr(h))            'Profundidad
                                    OUT.WriteLine(CStr(h - DeltaH))   'Profundidad donde se toman las medidas 
                                    OUT.WriteLine(CStr(Sigma))        'Poison's ratio
                                    OUT.WriteLine(InputPath)    'Nombre del fichero con los datos experimentales
                                    OUT.WriteLine(OutputPath)   'Nombre del fichero de salida
                                    OUT.WriteLine(Me.Fcal)        'Factor de calibracion px->um
                                    OUT.Close()

                                    ' The buttons and fields are disabled while the calculation
                                    ' runs and enabled again afterwards.
                                    Me.btnCancel.Enabled = False
                                    Me.btnPrevious.Enabled = False
                                    Me.btnNext.Enabled = False

                                    Me.txtE.Enabled = False
                                    Me.txtSigma.Enabled = False
                                    Me.txtH.Enabled = False
                                    Me.txtDeltaH.Enabled = False
                                    Me.txtFcal.Enabled = False

                                    ' With Wait set to True, Shell blocks until the program exits,
                                    ' so the lines after it run only once the calculation is over.
                                    Shell("rsc/Calc.exe", AppWinStyle.MinimizedFocus, True)

                                    Me.btnCancel.Enabled = True
                                    Me.btnPrevious.Enabled = True
                                    Me.btnNext.Enabled = True

                                    Me.txtE.Enabled = True
                                    Me.txtSigma.Enabled = True
                                    Me.txtH.Enabled = True
                                    Me.txtDeltaH.Enabled = True
                                    Me.txtFcal.Enabled = True

                                End If
                            End If
                        End If
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Moves back one step and restores that step's controls and instructions. It also replays the
    ''' folder selection recorded for that step, so the list shows that step's files again.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Select Case Stage
            Case 2
                ' Stage is lowered before the replay, so eImage is relisted with the image filter.
                Stage = Stage - 1

                rtbDeformation.Hide()
                picImage.Show()

                ' Step 1 has no earlier step.
                btnPrevious.Enabled = False

                exp_next = True
                trvDirectories_AfterSelect(Me, eImage)

                Me.ttpTips.SetToolTip(Me.trvDirectories, "Choose the directory in which the image is stored.")
                Me.ttpTips.SetToolTip(Me.lstvFiles, "Choose the image to analyze.")
                Me.ttpTips.SetToolTip(Me.picImage, "Preview of the image.")
                Me.ttpTips.SetToolTip(Me.btnNext, "Continue to choose the deformations file.")

                lblStage.Text = "Step 1: Select the Cell Image."
                message = "Search the folder where the image is stored." & ControlChars.CrLf _
                           & "Then choose the image to analyze." & ControlChars.CrLf _
                           & "Finally click the ""Next"" button."
                lblInfo.Text = message

            Case 3
                Stage = Stage - 1

                exp_next = True
                ' Stage is already 2, so eInput is relisted with the .txt filter and recorded
                ' again as eInput.
                trvDirectories_AfterSelect(Me, eInput)

                rtbDeformation.Enabled = True
                ' The preview is reloaded from InputPath because entering step 3 cleared the text
                ' box.
                rtbDeformation.LoadFile(InputPath, RichTextBoxStreamType.PlainText)

                btnCreate.Hide()
                txtCreate.Hide()

                Me.ttpTips.SetToolTip(Me.trvDirectories, "Choose the directory in which the deformations file is stored.")
                Me.ttpTips.SetToolTip(Me.lstvFiles, "Choose the deformations file to analyze.")
                Me.ttpTips.SetToolTip(Me.rtbDeformation, "Preview of the deformations file.")
                Me.ttpTips.SetToolTip(Me.btnPrevious, "Go back to choose another image.")
                Me.ttpTips.SetToolTip(Me.btnNext, "Continue to choose the output file.")

                lblStage.Text = "Step 2: Select the Deformations file."
                message = "Search the folder where the deformations file is stored." & ControlChars.CrLf _
                           & "Then choose the deformations file to analyze." & ControlChars.CrLf _
                           & "Finally click the ""Next"" button."
                lblInfo.Text = message

            Case 4
                Stage = Stage - 1

                rtbDeformation.Show()
                trvDirectories.Show()
                lstvFiles.Show()
                btnCreate.Show()
                txtCreate.Show()

                ' The typed name is cleared, so the next selection in step 3 is not taken for a
                ' file created from that name.
                txtCreate.Text = Nothing

                lblE.Hide()
                txtE.Hide()
                lblSigma.Hide()
                txtSigma.Hide()
                lblH.Hide()
                txtH.Hide()
                lblDelta.Hide()
                lblH0.Hide()
                txtDeltaH.Hide()
                gpbCalibration.Hide()
                gpbSubstrate.Hide()

                btnNext.Text = "Next"

                exp_next = True
                ' Stage is 3 again, so the recorded output folder is relisted with the .txt
                ' filter.
                trvDirectories_AfterSelect(Me, eOutput)

                rtbDeformation.Enabled = False

                Me.ttpTips.SetToolTip(Me.btnPrevious, "Go back to choose another deformations file.")
                Me.ttpTips.SetToolTip(Me.btnNext, "Continue to choose the substrate properties.")

                lblStage.Text = "Step 3: Select the Output file."
                message = "Search the folder where the output file is going to be stored." & ControlChars.CrLf _
                           & "Then choose or create the output file." & ControlChars.CrLf _
                           & "Finally click the ""Next"" button."
                lblInfo.Text = message
        End Select
    End Sub

    ''' <summary>
    ''' Every close, including the Cancel button, asks for confirmation. Answering No cancels the
    ''' close.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Answer As MsgBoxResult
        Answer = MsgBox("Are you sure you want to close?", MsgBoxStyle.YesNo, "Close?")

        If Answer = MsgBoxResult.No Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Creates an empty .txt file with the typed name in the selected folder and makes it the
    ''' output file. Example: "result" in folder "D:\out" becomes "D:\out\result.txt".
    ''' </summary>
    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        If txtCreate.Text = "" Then
            MsgBox("You have to choose a name for the output file", MsgBoxStyle.Information, "Choose a name")
        Else
            ' Only the exact endings ".txt" and ".TXT" count; any other name gets ".txt" added.
            If Not (txtCreate.Text.EndsWith(".txt") Or txtCreate.Text.EndsWith(".TXT")) Then
                txtCreate.Text = txtCreate.Text & ".txt"
            End If

            If FolderPath(trvDirectories.SelectedNode).EndsWith(System.IO.Path.DirectorySeparatorChar) Then
                OutputPath = FolderPath(trvDirectories.SelectedNode) & txtCreate.Text
            Else
                OutputPath = FolderPath(trvDirectories.SelectedNode) & "\" & txtCreate.Text
            End If

            ' The output file must never be the deformations file.
            If OutputPath = InputPath Then
                MsgBox("The input and the output files must be different.", MsgBoxStyle.Information, "Choose a different file")
                OutputPath = Nothing
            Else
                If System.IO.File.Exists(OutputPath) Then

                    Dim DeleteAnswer As MsgBoxResult
                    DeleteAnswer = MsgBox("The Output file alredy exists. Do you want to overwrite it?", MsgBoxStyle.YesNo, "Delete?")
                    If DeleteAnswer = MsgBoxResult.No Then
                        OutputPath = Nothing

                    Else
                        ' After the user confirms, any existing contents are discarded by deleting
                        ' the file and creating an empty one.
                        System.IO.File.Delete(OutputPath)

                        Dim strFileStream As New System.IO.StreamWriter(OutputPath, True)
                        strFileStream.Close()

                        ' Replays the step 3 selection so the new file appears in the list.
                        exp_next = True
                        trvDirectories_AfterSelect(Me, eOutput)

                    End If
                Else

                    Dim strFileStream As New System.IO.StreamWriter(OutputPath, True)
                    strFileStream.Close()

                    exp_next = True
                    trvDirectories_AfterSelect(Me, eOutput)

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Accepts the text only if it is empty or numeric. Non-numeric text reverts to the last
    ''' accepted value, and a negative number has its sign removed. Setting Text raises this event
    ''' again, and that nested call records the corrected text as accepted.
    ''' </summary>
    Private Sub txtE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtE.TextChanged

        If txtE.Text <> Nothing Then
            If Not IsNumeric(txtE.Text) Then
                MsgBox("You must introduce a number.", MsgBoxStyle.Information, "Introduce a numeric value")
                txtE.Text = E_previous
            Else
                If txtE.Text < 0 Then
                    MsgBox("The value must be positive.", MsgBoxStyle.Information, "Must be positive")
                    ' Unary minus converts the text to a number, so "-3" becomes "3".
                    txtE.Text = -txtE.Text
                End If
            End If
        End If

        E_previous = txtE.Text

    End Sub

    ''' <summary>
    ''' The value must lie strictly between -1 and 0.5. Values outside that range revert to the last
    ''' accepted text rather than being clamped; for example, 0.5 is refused while 0.49 is kept.
    ''' </summary>
    Private Sub txtSigma_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSigma.TextChanged
        If txtSigma.Text <> Nothing Then
            If Not IsNumeric(txtSigma.Text) Then
                MsgBox("You must introduce a number.", MsgBoxStyle.Information, "Introduce a numeric value")
                txtSigma.Text = Sigma_previous
            Else
                If txtSigma.Text <= -1 Then
                    MsgBox("The value must be greater than -1.", MsgBoxStyle.Information, "Out of boundaries")
                    txtSigma.Text = Sigma_previous
                ElseIf txtSigma.Text >= 0.5 Then
                    MsgBox("The value must be smaller than 0.5.", MsgBoxStyle.Information, "Out of boundaries")
                    txtSigma.Text = Sigma_previous
                End If
            End If
        End If

        Sigma_previous = txtSigma.Text
    End Sub

    ''' <summary>
    ''' Same rule as txtE: the text must be numeric, and a negative value has its sign removed.
    ''' </summary>
    Private Sub txtH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtH.TextChanged
        If txtH.Text <> Nothing Then
            If Not IsNumeric(txtH.Text) Then
                MsgBox("You must introduce a number.", MsgBoxStyle.Information, "Introduce a numeric value")
                txtH.Text = H_previous
            Else
                If txtH.Text < 0 Then
                    MsgBox("The value must be positive.", MsgBoxStyle.Information, "Must be positive")
                    txtH.Text = -txtH.Text
                End If
            End If
        End If

        H_previous = txtH.Text
    End Sub

    ''' <summary>
    ''' Same rule again, for the distance between the gel surface and the measurement plane.
    ''' </summary>
    Private Sub txtDeltaH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeltaH.TextChanged
        If txtDeltaH.Text <> Nothing Then
            If Not IsNumeric(txtDeltaH.Text) Then
                MsgBox("You must introduce a number.", MsgBoxStyle.Information, "Introduce a numeric value")
                txtDeltaH.Text = DeltaH_previous
            Else
                If txtDeltaH.Text < 0 Then
                    MsgBox("The value must be positive.", MsgBoxStyle.Information, "Must be positive")
                    txtDeltaH.Text = -txtDeltaH.Text
                End If
            End If
        End If

        DeltaH_previous = txtDeltaH.Text

    End Sub

    ''' <summary>
    ''' Only the last typed character is checked: a digit, "/", "*" or "." is accepted. This lets
    ''' expressions such as "2/3" be typed; they are fully checked on Enter or Calculate.
    ''' </summary>
    Private Sub txtFcal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFcal.TextChanged

        If txtFcal.Text <> Nothing Then
            If Not IsNumeric(txtFcal.Text.Last) Then
                If txtFcal.Text.Last <> "/" And txtFcal.Text.Last <> "*" And txtFcal.Text.Last <> "." Then
                    MsgBox("You must introduce a number.", MsgBoxStyle.Information, "Introduce a numeric value")
                    txtFcal.Text = Fcal_previous
                End If
            End If
        End If

        Fcal_previous = txtFcal.Text
    End Sub

    ''' <summary>
    ''' Shows the default instance of Form2.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Form2.Show()
    End Sub

    Private Sub txtFcal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFcal.KeyPress
        ' Enter evaluates the expression and shows the result, using the same method as the
        ' Calculate step.
        If e.KeyChar = ControlChars.Cr AndAlso txtFcal.Text <> Nothing Then
            ' The result stays in this local and in the text box. The field Me.Fcal is set only by
            ' Calculate.
            Dim Fcal As Double
            Dim Fchar() As Char = "a"
            Dim EOF As Boolean = False
            Dim j As Integer = 0
            Dim i As Integer = 0
            Dim m As Integer = -2
            Dim s As String = txtFcal.Text

            ' Same checks as Calculate. Invalid text is reported and left unchanged so it can be
            ' edited.
            If s.First = "/" Or s.First = "*" Or s.Last = "/" Or s.Last = "*" Or s.Split("*"c, "/"c).Any(Function(t) Not IsNumeric(t)) Then
                MsgBox("Check the specified calibration factor.", MsgBoxStyle.Information, "Calibration factor")
            Else

                While EOF = False

                    If j = s.Length OrElse s(j) = "*" OrElse s(j) = "/" Then
                        i = m + 2
                        m = j - 1
                        ReDim Preserve Fchar(m - i)
                        s.CopyTo(i, Fchar, 0, m - i + 1)

                        If i = 0 Then
                            Fcal = CDbl(New String(Fchar))
                        Else
                            If s(i - 1) = "/" Then
                                Fcal = Fcal / CDbl(New String(Fchar))
                            ElseIf s(i - 1) = "*" Then
                                Fcal = Fcal * CDbl(New String(Fchar))
                            End If
                        End If
                    End If

                    If j = s.Length Then
                        EOF = True
                    Else
                        j = j + 1
                    End If

                End While


                Fcal = Math.Round(Fcal, 3)
                txtFcal.Text = Fcal

                If Fcal < 0 Then
                    MsgBox("The calibration factor must be positive.", MsgBoxStyle.Information, "Must be positive")
                    txtFcal.Text = -Fcal
                    Fcal = txtFcal.Text
                End If

            End If
        End If

    End Sub

    Private Sub txtE_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtE.KeyPress
        ' Enter or Tab moves the focus through the fields in the order E, Sigma, H, DeltaH, Fcal.
        If e.KeyChar = ControlChars.Cr Or e.KeyChar = ControlChars.Tab Then
            txtSigma.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Continues the focus chain from Sigma to H.
    ''' </summary>
    Private Sub txtSigma_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSigma.KeyPress
        If e.KeyChar = ControlChars.Cr Or e.KeyChar = ControlChars.Tab Then
            txtH.Focus()
        End If
    End Sub

    Private Sub txtH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtH.KeyPress
        If e.KeyChar = ControlChars.Cr Or e.KeyChar = ControlChars.Tab Then
            txtDeltaH.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The last field hands focus to the calibration factor box, where Enter evaluates the
    ''' expression.
    ''' </summary>
    Private Sub txtDeltaH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDeltaH.KeyPress
        If e.KeyChar = ControlChars.Cr Or e.KeyChar = ControlChars.Tab Then
            txtFcal.Focus()
        End If
        
    End Sub

    ''' <summary>
    ''' Repeats the current step's instruction text in a message box. The cases match the texts that
    ''' Next and Previous set.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click

        Select Case Stage
            Case 1
                Dim message As String = "Search the folder where the image is stored." & ControlChars.CrLf _
                               & "Then choose the image to analyze." & ControlChars.CrLf _
                               & "Finally click the ""Next"" button."
                MsgBox(message, MsgBoxStyle.Information, "Help")

            Case 2
                Dim message As String = "Search the folder where the deformations file is stored." & ControlChars.CrLf _
                           & "Then choose the deformations file to analyze." & ControlChars.CrLf _
                           & "Finally click the ""Next"" button."
                MsgBox(message, MsgBoxStyle.Information, "Help")
            Case 3
                Dim message As String = "Search the folder where the output file is going to be stored." & ControlChars.CrLf _
                          & "Then choose or create the output file." & ControlChars.CrLf _
                          & "Finally click the ""Next"" button."
                MsgBox(message, MsgBoxStyle.Information, "Help")
            Case 4
                Dim message As String = "Specify the substrate properties and the calibration factor." & ControlChars.CrLf _
                             & "Click the ""Calculate"" button to proceed."
                MsgBox(message, MsgBoxStyle.Information, "Help")

        End Select
    End Sub

    ''' <summary>
    ''' Pressing Enter in the name box works like the Create button.
    ''' </summary>
    Private Sub txtCreate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCreate.KeyPress

        If e.KeyChar = ControlChars.Cr Then

            ' The extension is added here as well; btnCreate_Click then sees the name already
            ' ending in ".txt" and does not add it twice.
            If Not (txtCreate.Text.EndsWith(".txt") Or txtCreate.Text.EndsWith(".TXT")) Then
                txtCreate.Text = txtCreate.Text & ".txt"
            End If
            btnCreate_Click(sender, e)


        End If

    End Sub
End Class
