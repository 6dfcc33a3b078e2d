''' <summary>
''' Windows form that turns a small picture into a POV-Ray scene of European 4-in-1 chain mail, with
''' one ring per pixel, and can start the renderer on it. Wire diameter, ring inner diameter and
''' aspect ratio (inner diameter over wire diameter) stay consistent: the one whose option is
''' checked is recomputed from the other two on every edit, using per-unit scales read from the INI
''' file. Convert validates the inputs, builds the output name from a token pattern and writes the
''' scene. Render reruns Convert and goes on only when that succeeded: it finds the renderer through
''' the registry and starts it with the saved scene name and pixel size. Settings are read from the
''' INI file when the form loads and written back when it closes.
''' </summary>
Public Class frmIgp2Pov

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmIgp2Pov_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The settings file sits beside the executable, so all runs of that copy share one set of
        ' saved inputs.
        mstrIniFile = Application.StartupPath & "\igp2pov.ini"

        ' Runs before the form is shown, so the unit lists and saved inputs are in place before
        ' the user can edit anything.
        ReadIni(mstrIniFile)
    End Sub

    Private Sub frmIgp2Pov_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Exit also ends up here through Me.Close, so leaving either way saves the last inputs for
        ' the next run.
        WriteIni(mstrIniFile)
    End Sub

    ''' <summary>
    ''' Filled only by ValidateDouble while settings load; the calculations read the text boxes
    ''' instead.
    ''' </summary>
    Private mdblWireDia As Double
    Private mdblRingID As Double
    Private mdblAspectRatio As Double
    Private mdblOther As Double
    ''' <summary>
    ''' Millimeters per unit, indexed in step with the items of both unit combo boxes; ReadIni
    ''' builds it, and the calculations and gauge lookup index it with the selected unit.
    ''' </summary>
    Private mdblUnitScales() As Double

    Private mstrIniFile As String
    ''' <summary>
    ''' Set by ConvertBmpToPov together with the two pixel sizes below; btnRender_Click passes all
    ''' three to the renderer.
    ''' </summary>
    Private mstrRenderFilename As String
    Private mintRenderWidth As Integer
    Private mintRenderHeight As Integer
    ''' <summary>
    ''' True only after the latest Convert finished writing a scene; Render checks it before
    ''' launching anything.
    ''' </summary>
    Private mblnIsConvertable As Boolean
    ''' <summary>
    ''' Supplies the gauge-to-diameter tables and the ring spacing ratios for each hang.
    ''' </summary>
    Private Maille As New Maille

    ''' <summary>
    ''' Picks the dialog's starting folder: the startup folder when the box is empty, the file's
    ''' folder when the typed file exists, otherwise the typed folder if it exists, e.g. a missing
    ''' 'C:\pics\new.gif' still opens in 'C:\pics\'.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim strInitDir As String
        Dim intLen As Integer = txtFileIn.Text.Length

        If (intLen = 0) Then
            strInitDir = Application.StartupPath & "\"
        Else
            If (System.IO.File.Exists(txtFileIn.Text)) Then
                strInitDir = System.IO.Path.GetDirectoryName(txtFileIn.Text)
            Else
                ' Cuts off the file-name part by its length, which keeps the trailing separator.
                Dim strPath As String = _
                    txtFileIn.Text.Substring(0, intLen - Len(System.IO.Path.GetFileName(txtFileIn.Text)))
                Dim dir As New System.IO.DirectoryInfo(strPath)

                If (dir.Exists) Then
                    strInitDir = strPath
                Else
                    strInitDir = Application.StartupPath & "\"
                End If
            End If
        End If

        ofd.InitialDirectory = strInitDir
        ofd.Filter = "Windows Bitmap (*.bmp)|*.bmp|Compuserve GIF (*.gif)|*.gif|" & _
            "Portable Network Graphic (*.png)|*.png|Tagged Image File Format (*.tif)|*.tif|" & _
            "All files (*.*)|*.*"
        ' FilterIndex is 1-based, so 2 preselects the GIF entry.
        ofd.FilterIndex = 2
        ' The dialog result is not used here; the chosen name reaches the text box through FileOk,
        ' which fires only when a file is accepted.
        ofd.ShowDialog()
    End Sub

    Private Sub ofd_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ofd.FileOk
        txtFileIn.Text = ofd.FileName
    End Sub

    Private Sub txt_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileIn.Enter, _
        txtFileOut.Enter, txtWireDia.Enter, txtRingID.Enter, txtAspectRatio.Enter

        ' Selecting all lets a typed value replace the old one instead of being inserted into it.
        Dim txt As TextBox = CType(sender, TextBox)

        txt.SelectAll()
    End Sub

    ''' <summary>
    ''' The flag is cleared first and set only after ConvertBmpToPov has written the scene, so Render
    ''' never runs after a failed validation or on a picture that could not be read.
    ''' </summary>
    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click
        mblnIsConvertable = False

        If Not EverythingValidates() Then
            Exit Sub
        End If

        ' The output name is the pattern in txtFileOut with its tokens filled in and .pov added.
        Dim strFileOut As String = CreateFileOutName(txtFileIn.Text, txtFileOut.Text)

        If Not ConvertBmpToPov(txtFileIn.Text, strFileOut) Then Exit Sub

        mblnIsConvertable = True
    End Sub

    Private Sub btnRender_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRender.Click
        ' Converting first means the renderer gets a scene built from the current inputs, never
        ' one left over from an earlier run.
        btnConvert_Click(sender, e)

        If Not mblnIsConvertable Then Exit Sub

        Dim regClassesRoot As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim strExecutable As String
        Dim fiExecutable As System.IO.FileInfo

        ' Two registry hops: the default value of the .pov key names a file type, and that type's
        ' shell\Render\command default value holds the launch command line.
        regKey = regClassesRoot.OpenSubKey(".pov", False)
        If regKey Is Nothing Then
            strExecutable = ""
        Else
            strExecutable = Convert.ToString(regKey.GetValue("", ""))
            regKey.Close()
        End If

        If (strExecutable = "") Then
            MsgBox("POV-Ray does not appear to be installed. Please go to www.povray.org to download it.", _
             MsgBoxStyle.Information, "Error: Missing registry key")

            Exit Sub
        End If

        regKey = regClassesRoot.OpenSubKey(strExecutable & "\shell\Render\command", False)
        If regKey Is Nothing Then
            strExecutable = ""
        Else
            strExecutable = Convert.ToString(regKey.GetValue("", ""))
            regKey.Close()
        End If

        If (strExecutable = "") Then
            MsgBox("POV-Ray does not appear to be installed. Please go to www.povray.org to download it.", _
             MsgBoxStyle.Information, "Error: Missing registry key")

            Exit Sub
        End If

        ' Keeps everything before the first '.exe' and adds it back, dropping the arguments:
        ' '"C:\Apps\render.exe" /x %1' becomes '"C:\Apps\render.exe', and the next step removes
        ' the leading quote.
        strExecutable = strExecutable.Substring(0, InStr(strExecutable, ".exe") - 1) & ".exe"

        If (strExecutable.Chars(0) = ControlChars.Quote) Then
            strExecutable = Mid(strExecutable, 2)
        End If

        ' Checking the file first gives a plain message instead of a failed launch.
        fiExecutable = New System.IO.FileInfo(strExecutable)

        If Not fiExecutable.Exists Then
            MsgBox("The application '" & strExecutable & "' does not exist. " & _
                "Please reinstall POV-Ray.", MsgBoxStyle.Information, "Error: Missing rendering engine")

            Exit Sub
        End If

        'We're just about ready to render. All we need to do is to build the command line
        '(see http://www.povray.org/documentation/view/3.5.0RC2/523/ ) and we're done:
        Dim strCommandLine As String
        ' The scene path is quoted so a path with spaces stays one argument; width and height are
        ' the pixel sizes ConvertBmpToPov worked out.
        strCommandLine = strExecutable & " /EXIT /RENDER """ & mstrRenderFilename & _
            """ +w" & mintRenderWidth.ToString & " +h" & mintRenderHeight.ToString

        ' Shell starts the renderer and returns at once; the form does not wait for the render to
        ' finish.
        Shell(strCommandLine, AppWinStyle.MinimizedFocus)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checking this option makes wire diameter the computed value, so its box and unit list are
    ''' locked. The option button itself is disabled too, and everything is re-enabled when another
    ''' option takes the check.
    ''' </summary>
    Private Sub optWireDia_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optWireDia.CheckedChanged
        If optWireDia.Checked Then
            optWireDia.Enabled = False
            txtWireDia.Enabled = False
            cboWireDiaUnit.Enabled = False
        Else
            optWireDia.Enabled = True
            txtWireDia.Enabled = True
            cboWireDiaUnit.Enabled = True
        End If
    End Sub

    Private Sub optRingID_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRingID.CheckedChanged
        If optRingID.Checked Then
            optRingID.Enabled = False
            txtRingID.Enabled = False
            cboRingIDUnit.Enabled = False
        Else
            optRingID.Enabled = True
            txtRingID.Enabled = True
            cboRingIDUnit.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same locking for aspect ratio, which has no unit list.
    ''' </summary>
    Private Sub optAspectRatio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAspectRatio.CheckedChanged
        If optAspectRatio.Checked Then
            optAspectRatio.Enabled = False
            txtAspectRatio.Enabled = False
            txtAspectRatio.SelectionStart = 0
        Else
            optAspectRatio.Enabled = True
            txtAspectRatio.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any edit to the three numbers recomputes whichever one is checked; with neither of the first
    ''' two checked, aspect ratio is the one recomputed. Each Calc method exits quietly until both
    ''' of its inputs parse as numbers, so a half-typed value changes nothing.
    ''' </summary>
    Private Sub txtRingParameter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtWireDia.TextChanged, txtRingID.TextChanged, txtAspectRatio.TextChanged

        If optWireDia.Checked Then
            CalcWireDia()
        ElseIf optRingID.Checked Then
            CalcRingID()
        Else
            CalcAspectRatio()
        End If
    End Sub

    ''' <summary>
    ''' Lets a wire gauge be typed in place of a size, e.g. '18 AWG', '16 SWG' or '16 GA' (GA uses
    ''' the SWG table), and puts the diameter in the box's current unit once focus leaves. A suffix
    ''' at index 0 is not recognised, and other text is left untouched.
    ''' </summary>
    Private Sub txtRingParameter_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtWireDia.Leave, txtRingID.Leave

        Dim txt As TextBox = CType(sender, TextBox)
        Dim intSwitch As Integer
        Dim dblGaugeDia As Double
        Dim strTmp As String
        Dim dblUnitScale As Double
        Dim strWireGauge As String

        strTmp = txt.Text.ToUpper

        'Default value: No change.
        intSwitch = 0

        If strTmp.IndexOf("AWG") > 0 Then
            strWireGauge = "AWG"
            intSwitch = 1
        ElseIf strTmp.IndexOf("SWG") > 0 Then
            strWireGauge = "SWG"
            intSwitch = 2
        ElseIf strTmp.IndexOf("GA") > 0 Then
            strWireGauge = "GA"
            intSwitch = 2
        End If

        If intSwitch = 0 Then Exit Sub

        dblGaugeDia = 0

        ' What remains must be a whole-number gauge; otherwise the diameter stays 0 and the exit
        ' below leaves the text as typed.
        strTmp = strTmp.Replace(strWireGauge, "")

        If Torrivo.Validate.IsInteger(strTmp) Then
            Dim intWireGauge As Integer

            intWireGauge = Convert.ToInt32(strTmp)

            With Maille
                Select Case intSwitch
                    Case 1
                        dblGaugeDia = .AWG2Dec(intWireGauge)
                    Case 2
                        dblGaugeDia = .SWG2Dec(intWireGauge)
                End Select
            End With
        End If

        'Puts it in millimeters.
        dblGaugeDia *= 25.4

        If dblGaugeDia = 0 Then Exit Sub

        'Adjusts it for the unit of measurement currently used in the textbox.
        If (txt.Name = "txtWireDia") Then
            dblUnitScale = mdblUnitScales(cboWireDiaUnit.SelectedIndex)
        Else
            dblUnitScale = mdblUnitScales(cboRingIDUnit.SelectedIndex)
        End If

        ' Dividing by the unit's millimeter scale shows the gauge in that unit, e.g. 2.0 mm with a
        ' scale of 25.4 shows as about 0.0787.
        txt.Text = (dblGaugeDia / dblUnitScale).ToString
    End Sub

    ''' <summary>
    ''' Changing a unit keeps the number in the box but changes what it means, so the computed field
    ''' is refreshed against the new scale.
    ''' </summary>
    Private Sub cboWireDiaUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cboWireDiaUnit.SelectedIndexChanged

        txtRingParameter_TextChanged(txtWireDia, e)
    End Sub

    ''' <summary>
    ''' Same refresh for the ring I.D. unit.
    ''' </summary>
    Private Sub cboRingIDUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cboRingIDUnit.SelectedIndexChanged

        txtRingParameter_TextChanged(txtRingID, e)
    End Sub

    ''' <summary>
    ''' Wire diameter is ring I.D. divided by aspect ratio, carried through millimeters: the I.D. is
    ''' scaled to mm, and the result is scaled back to the wire unit. For example, a 6 mm I.D. at
    ''' ratio 4 gives 1.5 in a mm wire box.
    ''' </summary>
    Private Sub CalcWireDia()
        If Not (Torrivo.Validate.IsDouble(txtRingID.Text) And Torrivo.Validate.IsDouble(txtAspectRatio.Text)) Then Exit Sub

        Dim dblRingIDScale As Double
        Dim dblWireDiaScale As Double
        Dim dblRingID As Double
        Dim dblAspectRatio As Double

        dblWireDiaScale = mdblUnitScales(cboWireDiaUnit.SelectedIndex)
        dblRingIDScale = mdblUnitScales(cboRingIDUnit.SelectedIndex)

        dblRingID = Convert.ToDouble(txtRingID.Text)
        dblAspectRatio = Convert.ToDouble(txtAspectRatio.Text)

        txtWireDia.Text = (dblRingIDScale * dblRingID / (dblAspectRatio * dblWireDiaScale)).ToString
    End Sub

    ''' <summary>
    ''' Ring I.D. is wire diameter times aspect ratio, converted the same way: 1.5 mm wire at ratio
    ''' 4 gives 6 mm, shown as about 0.236 if the I.D. unit has a scale of 25.4.
    ''' </summary>
    Private Sub CalcRingID()
        If Not (Torrivo.Validate.IsDouble(txtWireDia.Text) And Torrivo.Validate.IsDouble(txtAspectRatio.Text)) Then Exit Sub

        Dim dblRingIDScale As Double
        Dim dblWireDiaScale As Double
        Dim dblWireDia As Double
        Dim dblAspectRatio As Double

        dblWireDiaScale = mdblUnitScales(cboWireDiaUnit.SelectedIndex)
        dblRingIDScale = mdblUnitScales(cboRingIDUnit.SelectedIndex)

        dblWireDia = Convert.ToDouble(txtWireDia.Text)
        dblAspectRatio = Convert.ToDouble(txtAspectRatio.Text)

        txtRingID.Text = (dblWireDiaScale * dblWireDia * dblAspectRatio / dblRingIDScale).ToString
    End Sub

    ''' <summary>
    ''' The ratio has no unit, so both lengths are brought to millimeters before dividing: 0.25 at
    ''' scale 25.4 is 6.35 mm, and over 1.6 mm of wire that gives about 3.97.
    ''' </summary>
    Private Sub CalcAspectRatio()
        If Not (Torrivo.Validate.IsDouble(txtWireDia.Text) And Torrivo.Validate.IsDouble(txtRingID.Text)) Then Exit Sub

        Dim dblRingIDScale As Double
        Dim dblWireDiaScale As Double
        Dim dblWireDia As Double
        Dim dblRingID As Double

        dblWireDiaScale = mdblUnitScales(cboWireDiaUnit.SelectedIndex)
        dblRingIDScale = mdblUnitScales(cboRingIDUnit.SelectedIndex)

        dblWireDia = Convert.ToDouble(txtWireDia.Text)
        dblRingID = Convert.ToDouble(txtRingID.Text)

        txtAspectRatio.Text = (dblRingIDScale * dblRingID / (dblWireDiaScale * dblWireDia)).ToString
    End Sub

    ''' <summary>
    ''' Builds the unit lists and scale table first, then restores the saved inputs and options. The
    ''' order matters because loading the number boxes fires TextChanged, whose calculations index
    ''' the scale table with the selected units.
    ''' </summary>
    Private Sub ReadIni(ByVal strIniFile As String)
        Dim objIniReader As INIReader = New INIReader(strIniFile)
        Dim strLine As String
        Dim intNumUnits As Integer
        Dim astrUnitData() As String

        objIniReader.Section = "Units"

        'Read in the information about available Unit definitions.
        intNumUnits = objIniReader.ReadInteger("Units", "NumUnits", 0) - 1

        ReDim mdblUnitScales(intNumUnits)

        For intIdx As Integer = 0 To intNumUnits
            ' Each UnitN entry, numbered from 1, has the form 'name,scale', e.g. 'mm,1'; the name
            ' goes into both combo boxes and the scale into the same index of mdblUnitScales.
            strLine = objIniReader.ReadString("Unit" & (intIdx + 1).ToString)
            astrUnitData = strLine.Split(","c)
            cboWireDiaUnit.Items.Add(astrUnitData(0))
            cboRingIDUnit.Items.Add(astrUnitData(0))
            mdblUnitScales(intIdx) = Convert.ToDouble(astrUnitData(1))
        Next

        objIniReader.Section = "General"
        cboWireDiaUnit.Text = objIniReader.ReadString("WireDiaUnit")
        cboRingIDUnit.Text = objIniReader.ReadString("RingIDUnit")
        ' A unit that is not saved or not listed gives way to the first, so that a scale is found.
        If cboWireDiaUnit.SelectedIndex < 0 And intNumUnits >= 0 Then cboWireDiaUnit.SelectedIndex = 0
        If cboRingIDUnit.SelectedIndex < 0 And intNumUnits >= 0 Then cboRingIDUnit.SelectedIndex = 0
        txtFileIn.Text = objIniReader.ReadString("FileIn")
        txtFileOut.Text = objIniReader.ReadString("FileOut")
        ' A saved value that does not parse as a number loads as an empty box.
        ValidateDouble(txtWireDia, mdblWireDia, objIniReader.ReadString("WireDia"))
        ValidateDouble(txtRingID, mdblRingID, objIniReader.ReadString("RingID"))
        ValidateDouble(txtAspectRatio, mdblAspectRatio, objIniReader.ReadString("AspectRatio"))

        ' Text that matches none of the cases leaves the options as they are.
        strLine = objIniReader.ReadString("Calculated")
        Select Case strLine
            Case "Wire Dia"
                optWireDia.Checked = True
            Case "Ring ID"
                optRingID.Checked = True
            Case "Aspect Ratio"
                optAspectRatio.Checked = True
        End Select

        strLine = objIniReader.ReadString("Hang")

        Select Case strLine
            Case "Half Stretch"
                optHalfStretch.Checked = True
            Case "Right Way"
                optRightWay.Checked = True
            Case "Wrong Way"
                optWrongWay.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Writes only the General keys, with the same names and option wording that ReadIni looks for;
    ''' the Units section is never written here.
    ''' </summary>
    Private Sub WriteIni(ByVal strIniFile As String)
        Dim objIniReader As INIReader = New INIReader(strIniFile)
        Dim strLine As String

        objIniReader.Section = "General"

        objIniReader.Write("FileIn", txtFileIn.Text)
        objIniReader.Write("FileOut", txtFileOut.Text)
        objIniReader.Write("WireDia", txtWireDia.Text)
        objIniReader.Write("WireDiaUnit", cboWireDiaUnit.Text)
        objIniReader.Write("RingID", txtRingID.Text)
        objIniReader.Write("RingIDUnit", cboRingIDUnit.Text)
        objIniReader.Write("AspectRatio", txtAspectRatio.Text)

        ' Aspect Ratio is written whenever neither of the other two options is checked.
        If (optWireDia.Checked) Then
            objIniReader.Write("Calculated", "Wire Dia")
        ElseIf (optRingID.Checked) Then
            objIniReader.Write("Calculated", "Ring ID")
        Else
            objIniReader.Write("Calculated", "Aspect Ratio")
        End If

        If (optHalfStretch.Checked) Then
            strLine = "Half Stretch"
        ElseIf (optRightWay.Checked) Then
            strLine = "Right Way"
        ElseIf (optWrongWay.Checked) Then
            strLine = "Wrong Way"
        End If
        objIniReader.Write("Hang", strLine)
    End Sub

    ''' <summary>
    ''' Expands the output pattern's tokens: %fp is the input's folder with its separator, %fn is
    ''' its name without extension, %wd and %id are the sizes with units, %ar is the ratio and %st
    ''' is the hang. For example, input 'C:\pics\mesh.gif' with pattern '%fp%fn %st' gives
    ''' 'C:\pics\mesh Half Stretch.pov'.
    ''' </summary>
    Private Function CreateFileOutName(ByVal strFileIn As String, ByVal strFileOutBase As String) As String
        Dim strFileOut As String = strFileOutBase
        Dim strFilePath As String
        Dim strHang As String

        strFilePath = System.IO.Path.GetFullPath(strFileIn)
        ' Removing the file name's length from the full path leaves the folder, separator
        ' included.
        strFilePath = strFilePath.Substring(0, strFilePath.Length - System.IO.Path.GetFileName(strFileIn).Length)

        strFileOut = strFileOut.Replace("%fp", strFilePath)
        strFileOut = strFileOut.Replace("%fn", System.IO.Path.GetFileNameWithoutExtension(strFileIn))
        strFileOut = strFileOut.Replace("%wd", txtWireDia.Text & " " & cboWireDiaUnit.Text)
        strFileOut = strFileOut.Replace("%id", txtRingID.Text & " " & cboRingIDUnit.Text)
        strFileOut = strFileOut.Replace("%ar", txtAspectRatio.Text)

        ' Wrong Way is the fallback when neither of the other hangs is checked.
        If (optHalfStretch.Checked) Then
            strHang = "Half Stretch"
        ElseIf (optRightWay.Checked) Then
            strHang = "Right Way"
        Else
            strHang = "Wrong Way"
        End If

        strFileOut = strFileOut.Replace("%st", strHang)

        ' Added to every name, so the pattern itself needs no extension.
        strFileOut &= ".pov"

        Return strFileOut
    End Function

    ''' <summary>
    ''' This gives False when the picture can't be read, so that no old scene is rendered.
    ''' </summary>
    Private Function ConvertBmpToPov(ByVal strFileIn As String, ByVal strFileOut As String) As Boolean
        Dim bmpIn As System.Drawing.Bitmap
        Dim dblIph As Double
        Dim dblIpv As Double
        Dim dblAngle As Double

        Try
            ' Any failure to load the picture lands here, and no scene file is written.
            ' The copy lets the file go as soon as it is read.
            Using imgIn As System.Drawing.Image = System.Drawing.Image.FromFile(strFileIn)
                bmpIn = New System.Drawing.Bitmap(imgIn)
            End Using
        Catch
            MsgBox("IGP2POV was unable to read the bitmap file '" & strFileIn & _
                "'. Please select a different file.")

            Return False
        End Try

        Dim dblAspectRatio As Double
        Dim dblBorder As Double
        Dim dblCamAngle As Double
        Dim dblCamRatio As Double
        Dim dblCamZ As Double
        Dim dblCamX As Double
        Dim dblCamY As Double
        Dim aclrColors() As System.Drawing.Color
        Dim clrPixel As System.Drawing.Color
        Dim intWidth As Integer
        Dim aintColorCounts() As Integer
        Dim dblRingHeight As Double
        Dim dblRingWidth As Double
        Dim dblTotalHeight As Double
        Dim dblTotalWidth As Double
        Dim intIdx As Integer
        Dim dblRingID As Double
        Dim dblRingIDScale As Double
        Dim intRow As Integer
        Dim intRingRow As Integer
        Dim dblLightDist As Double
        Dim dblMmPerInch As Double = 25.4
        Dim intHeight As Integer
        Dim strAxis As String
        Dim strMatl As String
        Dim intSubTile As Integer
        Dim swOut As System.IO.StreamWriter
        Dim ciUS As System.Globalization.CultureInfo
        Dim dblWireDia As Double
        ' Both lengths become millimeters; the whole scene works in these units, and so does the
        ' 72-per-inch render size below.
        Dim dblWireDiaScale As Double = mdblUnitScales(cboWireDiaUnit.SelectedIndex)

        dblRingIDScale = mdblUnitScales(cboRingIDUnit.SelectedIndex)
        dblWireDia = dblWireDiaScale * Convert.ToDouble(txtWireDia.Text)
        dblRingID = dblRingIDScale * Convert.ToDouble(txtRingID.Text)
        ' The ratio is recomputed from the two lengths, so the value in its own box never affects
        ' the scene.
        dblAspectRatio = dblRingID / dblWireDia

        intWidth = bmpIn.Width
        intHeight = bmpIn.Height

        ' Each hang takes horizontal and vertical spacing ratios from Maille, plus a tilt angle in
        ' degrees. Here the tilt is arcsin(1 / horizontal ratio), which needs that ratio to be at
        ' least 1, and multiplying by 45 / Atan(1), which is 180/π, turns radians into degrees.
        If optHalfStretch.Checked Then
            dblIph = Maille.NHSiph(dblAspectRatio)
            dblIpv = Maille.NHSipv(dblAspectRatio)
            dblAngle = Math.Asin(1 / dblIph)
            dblAngle *= 45 / Math.Atan(1)
        ElseIf optRightWay.Checked Then
            dblIph = Maille.NRWiph(dblAspectRatio)
            dblIpv = Maille.NRWipv(dblAspectRatio)
            dblAngle = Math.Asin(1 / dblIph)
            dblAngle *= 45 / Math.Atan(1)
        Else
            ' Wrong way swaps the roles of the two spacing functions, doubling one and halving the
            ' other, and takes its angle from a quadratic in the aspect ratio: at ratio 4 that is
            ' 2.059 − 12.241 + 40.012 ≈ 29.83 degrees.
            dblIph = Maille.NWWipv(dblAspectRatio) * 2
            dblIpv = Maille.NWWiph(dblAspectRatio) / 2
            dblAngle = 0.12869 * dblAspectRatio * dblAspectRatio - 3.0603 * dblAspectRatio + 40.012
        End If

        ' The ratios become millimeter spacings, scaled by one wire diameter horizontally and by
        ' two vertically.
        dblIph *= dblWireDia
        dblIpv *= 2 * dblWireDia
        dblBorder = 2 * dblWireDia
        ' A tilted ring shows its centre-line diameter times cos(angle) plus one wire; untilted, 6
        ' mm I.D. and 1.5 mm wire give 7.5 + 1.5 = 9 mm, the same as the height below.
        dblRingWidth = (dblRingID + dblWireDia) * Math.Cos(dblAngle * Math.Atan(1) / 45) + dblWireDia
        dblRingHeight = dblRingID + 2 * dblWireDia

        ' Wrong way tilts about the other axis, so width and height trade places.
        If optWrongWay.Checked Then
            Dim dblTmp As Double = dblRingWidth
            dblRingWidth = dblRingHeight
            dblRingHeight = dblTmp
        End If

        ' Two picture rows make one ring row, so the height uses rows / 2. The last offset ring
        ' centre sits at (count − 0.5) spacings, and adding one full ring size covers the half
        ' ring beyond the outermost centres.
        dblTotalWidth = (intWidth - 0.5) * dblIph + dblRingWidth
        dblTotalHeight = (intHeight / 2 - 0.5) * dblIpv + dblRingHeight
        ' The camera is centred over the middle of the ring centres; Y is negative because rows
        ' are laid out downward.
        dblCamX = dblIph * (intWidth - 0.5) / 2
        dblCamY = -dblIpv * (intHeight / 2 - 0.5) / 2
        dblTotalWidth += 2 * dblBorder
        dblTotalHeight += 2 * dblBorder
        ' Field of view in degrees that spans the bordered width from 40 ring I.D.s away, the same
        ' distance as the camera Z below.
        dblCamAngle = 2 * Math.Atan(0.5 * dblTotalWidth / dblRingID / 40) * 180 / Math.PI
        dblCamRatio = dblTotalWidth / dblTotalHeight
        dblCamZ = -40 * dblRingID
        ' Both this and camZ are negative, so the sign flips in the light lines below place each
        ' light on its own side.
        dblLightDist = Math.Sqrt(2) * dblCamZ
        ' 72 pixels per inch of scene: a scene 50.8 mm wide renders 144 pixels wide.
        mintRenderWidth = Convert.ToInt32(72 * dblTotalWidth / dblMmPerInch)
        mintRenderHeight = Convert.ToInt32(72 * dblTotalHeight / dblMmPerInch)

        ' Numbers are written with en-US formatting, so the scene uses a period for decimals
        ' whatever the system locale.
        ciUS = New System.Globalization.CultureInfo("en-US")
        ' Kept for Render; the name already ends in .pov, so ChangeExtension leaves it as it is.
        mstrRenderFilename = System.IO.Path.ChangeExtension(strFileOut, "pov")
        swOut = New System.IO.StreamWriter(mstrRenderFilename)

        swOut.WriteLine("// Persistence Of Vision raytracer version 3.5 file.")
        swOut.WriteLine("// Created with IGP2POV - European 4-1 only.")
        swOut.WriteLine("// ")
        swOut.Write("// Euro 4-1 - " & txtWireDia.Text & " " & cboWireDiaUnit.Text & " x " & _
            txtRingID.Text & " " & cboRingIDUnit.Text & " I.D. ")
        If optHalfStretch.Checked Then
            swOut.WriteLine("at half stretch.")
        ElseIf optRightWay.Checked Then
            swOut.WriteLine("going the ""right"" way.")
        ElseIf optWrongWay.Checked Then
            swOut.WriteLine("going the ""wrong"" way.")
        End If
        swOut.WriteLine("// " & Now)
        swOut.WriteLine("//")
        swOut.WriteLine("// Command line switches")
        swOut.WriteLine("// +w" & mintRenderWidth.ToString(ciUS) & " +h" & mintRenderHeight.ToString(ciUS))
        swOut.WriteLine("//")
        ' iph, ipv and ang are declared once in the scene so that the CreateRing macro can read
        ' them.
        swOut.WriteLine("#declare iph     = " & dblIph.ToString(ciUS) & ";")
        swOut.WriteLine("#declare ipv     = " & dblIpv.ToString(ciUS) & ";")
        swOut.WriteLine("#declare ang     = " & dblAngle.ToString(ciUS) & ";")
        swOut.WriteLine("")
        swOut.WriteLine("// Set up the scene")
        swOut.WriteLine("")
        swOut.WriteLine("#include ""metals.inc""")
        swOut.WriteLine("background { color rgb 0 }")
        swOut.WriteLine("")
        swOut.WriteLine("camera")
        swOut.WriteLine("{       ")
        swOut.WriteLine("        orthographic")
        swOut.WriteLine("        location < " & dblCamX.ToString(ciUS) & ", " & dblCamY.ToString(ciUS) & ", " & _
            dblCamZ.ToString(ciUS) & " >")
        swOut.WriteLine("        look_at  < " & dblCamX.ToString(ciUS) & ", " & dblCamY.ToString(ciUS) & ", 0 >")
        swOut.WriteLine("        right " & dblCamRatio.ToString(ciUS) & " *x")
        swOut.WriteLine("        angle " & dblCamAngle.ToString(ciUS))
        swOut.WriteLine("}")
        swOut.WriteLine("// Main light")
        swOut.WriteLine("light_source")
        swOut.WriteLine("{")
        swOut.WriteLine("        < " & dblLightDist.ToString(ciUS) & ", " & (-dblLightDist).ToString(ciUS) & ", " & _
            dblCamZ.ToString(ciUS) & " >")
        swOut.WriteLine("        color rgb 1")
        swOut.WriteLine("}")
        swOut.WriteLine("// Side fill              ")
        swOut.WriteLine("light_source")
        swOut.WriteLine("{")
        swOut.WriteLine("        < " & (-dblCamZ).ToString(ciUS) & ", 0, " & dblLightDist.ToString(ciUS) & " >")
        swOut.WriteLine("        color rgb .3")
        swOut.WriteLine("}")
        swOut.WriteLine("// Back fill             ")
        swOut.WriteLine("light_source")
        swOut.WriteLine("{")
        swOut.WriteLine("        < 0, " & (-dblLightDist).ToString(ciUS) & ", " & (-dblCamZ).ToString(ciUS) & " >")
        swOut.WriteLine("        color rgb .5")
        swOut.WriteLine("}              ")
        swOut.WriteLine("")
        ' The torus major radius is the centre-line radius and the minor radius is half the wire,
        ' so the hole is exactly the I.D.: 6 mm and 1.5 mm give 3.75 and 0.75, leaving 3 mm to the
        ' inner edge. Rotating about x stands the ring in the picture plane, facing the camera.
        swOut.WriteLine("#declare Ring =")
        swOut.WriteLine("torus")
        swOut.WriteLine("{")
        swOut.WriteLine("        " & ((dblRingID + dblWireDia) / 2).ToString(ciUS) & ", " & (dblWireDia / 2).ToString(ciUS))
        swOut.WriteLine("        rotate 90*x")
        swOut.WriteLine("        texture { T_Chrome_4A }")
        swOut.WriteLine("}")
        swOut.WriteLine("")

        ' The tilt axis is y for half stretch and right way and x for wrong way, matching the
        ' width/height swap above.
        If optHalfStretch.Checked Or optRightWay.Checked Then
            strAxis = "y"
        Else
            strAxis = "x"
        End If

        ' Sub-tile 1 puts a ring on a grid point tilted one way; sub-tile 2 sits half a spacing
        ' right and down and tilts the other way.
        swOut.WriteLine("#macro CreateRing(Col, Row, SubTileNum, Matl)   ")
        swOut.WriteLine("        #switch (SubTileNum)")
        swOut.WriteLine("                #case(1)")
        swOut.WriteLine("                        object { Ring rotate  ang*" & strAxis & _
            " translate < Col * iph, -Row * ipv, 0 > texture { Matl } }")
        swOut.WriteLine("                #break")
        swOut.WriteLine("                #case(2)")
        swOut.WriteLine("                        object { Ring rotate -ang*" & strAxis & _
            " translate < (Col + 0.5) * iph, -(Row + 0.5) * ipv, 0 > texture { Matl } }")
        swOut.WriteLine("                #break                ")
        swOut.WriteLine("        #end")
        swOut.WriteLine("#end")
        swOut.WriteLine("")

        ' Each entry of the returned colour table becomes a texture named by its zero-padded
        ' index, and pixels are later matched to the same indices.
        Colors.CountColors(bmpIn, aclrColors, aintColorCounts)

        swOut.WriteLine("#declare Steel = texture { T_Chrome_4A }")

        For intIdx = 0 To aintColorCounts.GetUpperBound(0)
            ' Colour channels go from the 0–255 range to the 0–1 range the scene expects.
            swOut.WriteLine("#declare Matl" & intIdx.ToString("000", ciUS) & " = texture { Steel pigment { rgb < " & _
                (aclrColors(intIdx).R / 255).ToString(ciUS) & ", " & _
                (aclrColors(intIdx).G / 255).ToString(ciUS) & ", " & _
                (aclrColors(intIdx).B / 255).ToString(ciUS) & "> } }")
        Next

        swOut.WriteLine("")

        ' Starts at -1 so the first even row makes it 0: picture rows 0 and 1 become ring row 0 as
        ' sub-tiles 1 and 2, rows 2 and 3 become ring row 1, and so on.
        intRingRow = -1

        For intRow = 0 To bmpIn.Height - 1
            If intRow Mod 2 = 0 Then
                intSubTile = 1
                intRingRow += 1
            Else
                intSubTile = 2
            End If

            ' One CreateRing call per pixel, with its material found by looking up the pixel's
            ' colour in the table.
            For intIdx = 0 To bmpIn.Width - 1
                clrPixel = bmpIn.GetPixel(intIdx, intRow)
                strMatl = "Matl" & Colors.GetColorIdx(clrPixel, aclrColors).ToString("000", ciUS)
                swOut.WriteLine("CreateRing(" & intIdx.ToString(ciUS) & ", " & intRingRow.ToString(ciUS) & ", " & _
                    intSubTile.ToString(ciUS) & ", " & strMatl & ")")
            Next
        Next

        ' Closing writes the scene out before Render can hand it over; the bitmap copy is released
        ' afterwards.
        swOut.Close()
        bmpIn.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Copies a saved string into a box and its field only when it parses as a number; otherwise
    ''' the box is emptied and the field set to 0. Setting the box text fires its TextChanged
    ''' handler.
    ''' </summary>
    Private Sub ValidateDouble(ByRef txt As TextBox, ByRef dbl As Double, ByVal str As String)
        If Torrivo.Validate.IsDouble(str) Then
            txt.Text = str
            dbl = Convert.ToDouble(str)
        Else
            txt.Text = ""
            dbl = 0
        End If
    End Sub

    ''' <summary>
    ''' Checks the input file and the two lengths in that order, stopping at the first problem with
    ''' a message. Aspect ratio is not checked because ConvertBmpToPov derives it from these two,
    ''' and a positive wire diameter keeps that division defined.
    ''' </summary>
    Private Function EverythingValidates() As Boolean
        Dim strFileIn As String
        Dim fiFileIn As System.IO.FileInfo
        Dim dblWireDia As Double
        Dim dblRingID As Double

        If (txtFileIn.Text.Length = 0) Then
            MsgBox("A filename is required in order to continue.", MsgBoxStyle.Information, _
             "Error: Filename required")

            Return False
        End If

        strFileIn = txtFileIn.Text
        fiFileIn = New System.IO.FileInfo(strFileIn)

        If Not fiFileIn.Exists Then
            MsgBox("The file '" & strFileIn & "' does not exist. " & _
                "Please select an existing file.", MsgBoxStyle.Information, "Error: No such file")

            Return False
        End If

        If IsNumeric(txtWireDia.Text) Then
            dblWireDia = Convert.ToDouble(txtWireDia.Text)

            If (dblWireDia <= 0) Then
                MsgBox("The wire diameter must be greater than zero.", MsgBoxStyle.Information, _
                 "Error: Illegal wire diameter value")

                Return False
            End If
        Else
            MsgBox("The wire diameter must be a number greater than zero.", MsgBoxStyle.Information, _
                "Error: Illegal wire diameter value")

            Return False
        End If

        If IsNumeric(txtRingID.Text) Then
            dblRingID = Convert.ToDouble(txtRingID.Text)

            If (dblRingID <= 0) Then
                MsgBox("The ring I.D. (inner diameter) must be greater than zero.", _
                 MsgBoxStyle.Information, "Error: Illegal ring I.D. value")

                Return False
            End If
        Else
            MsgBox("The ring I.D. (inner diameter) must be a number greater than zero.", _
             MsgBoxStyle.Information, "Error: Illegal ring I.D. value")

            Return False
        End If

        Return True
    End Function
End Class
