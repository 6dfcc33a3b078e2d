<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests drive the main window as the program shows it, with the igp2pov.ini that the
''' build puts beside the executable. The file is put back after each test, since closing the
''' window saves into it.
''' </summary>
Public Class FormTests
    Implements IDisposable

    Private mstrIniFile As String = IO.Path.Combine(Application.StartupPath, "igp2pov.ini")
    Private mstrIniText As String = IO.File.ReadAllText(mstrIniFile)
    Private mstrFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "igp2pov tests " & Guid.NewGuid().ToString())
    Private mfrm As Torrivo.frmIgp2Pov = ShowForm()

    Private Function ShowForm() As Torrivo.frmIgp2Pov
        Dim frm As New Torrivo.frmIgp2Pov

        frm.Show()

        Return frm
    End Function

    ''' <summary>
    ''' This writes a 3 x 2 picture of red with one blue pixel and names it in File In.
    ''' </summary>
    Private Sub UsePicture()
        Dim bmp As New Bitmap(3, 2)

        IO.Directory.CreateDirectory(mstrFolder)
        For intY As Integer = 0 To 1
            For intX As Integer = 0 To 2
                bmp.SetPixel(intX, intY, Color.Red)
            Next
        Next
        bmp.SetPixel(1, 1, Color.Blue)
        bmp.Save(IO.Path.Combine(mstrFolder, "chain.png"), Imaging.ImageFormat.Png)
        mfrm.txtFileIn.Text = IO.Path.Combine(mstrFolder, "chain.png")
    End Sub

    ''' <summary>
    ''' A message box waits for a click, so this timer's tick closes each one that the form shows.
    ''' </summary>
    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If frm IsNot mfrm Then frm.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mfrm.Dispose()
        IO.File.WriteAllText(mstrIniFile, mstrIniText)
        If IO.Directory.Exists(mstrFolder) Then IO.Directory.Delete(mstrFolder, True)
    End Sub

    <Fact>
    Public Sub StartShowsTheUnitsAndSavedValues()
        Assert.Equal(New Object() {"mm", "in"}, mfrm.cboWireDiaUnit.Items.Cast(Of Object).ToArray())
        Assert.Equal(New Object() {"mm", "in"}, mfrm.cboRingIDUnit.Items.Cast(Of Object).ToArray())
        Assert.Equal("mm", mfrm.cboWireDiaUnit.Text)
        Assert.Equal("1.6", mfrm.txtWireDia.Text)
        Assert.Equal("6.35", mfrm.txtRingID.Text)
        Assert.Equal("3.96875", mfrm.txtAspectRatio.Text)
        Assert.True(mfrm.optAspectRatio.Checked)
        Assert.True(mfrm.optHalfStretch.Checked)
    End Sub

    <Fact>
    Public Sub CalculatorWorksOutTheCheckedValue()
        mfrm.cboRingIDUnit.SelectedIndex = 1
        mfrm.txtRingID.Text = "0.25"
        Assert.Equal(3.96875, Convert.ToDouble(mfrm.txtAspectRatio.Text), 10)

        mfrm.cboRingIDUnit.SelectedIndex = 0
        mfrm.optRingID.Checked = True
        mfrm.txtAspectRatio.Text = "4"
        Assert.Equal("6.4", mfrm.txtRingID.Text)

        ' Text that is not a number leaves the calculated box as it was.
        mfrm.txtWireDia.Text = "abc"
        Assert.Equal("6.4", mfrm.txtRingID.Text)

        ' With no unit saved, the first unit is taken, so the start and a typed value work it out.
        mfrm.Dispose()
        IO.File.WriteAllText(mstrIniFile, mstrIniText.Replace("Unit=mm", "Unit="))
        mfrm = ShowForm()
        mfrm.txtWireDia.Text = "2"
        Assert.Equal("3.175", mfrm.txtAspectRatio.Text)
    End Sub

    <Fact>
    Public Sub GaugeBecomesADiameterWhenTheBoxIsLeft()
        mfrm.ActiveControl = mfrm.txtWireDia
        mfrm.txtWireDia.Text = "16 SWG"
        mfrm.ActiveControl = mfrm.txtRingID

        Assert.Equal(1.6256, Convert.ToDouble(mfrm.txtWireDia.Text), 10)
    End Sub

    <Fact>
    Public Sub ClosingSavesTheSettingsForTheNextStart()
        mfrm.txtWireDia.Text = "2"
        mfrm.optRightWay.Checked = True
        mfrm.Close()

        Assert.Contains("WireDia=2", IO.File.ReadAllLines(mstrIniFile))
        Assert.Contains("Hang=Right Way", IO.File.ReadAllLines(mstrIniFile))
        Assert.Contains("Unit2=in,25.4", IO.File.ReadAllLines(mstrIniFile))
        mfrm = ShowForm()
        Assert.Equal("2", mfrm.txtWireDia.Text)
        Assert.True(mfrm.optRightWay.Checked)
    End Sub

    <Fact>
    Public Sub CreatePovFileWritesARingAPixelAndATextureAColour()
        Dim astrScene() As String
        Dim objMaille As New Torrivo.Maille

        UsePicture()
        mfrm.btnConvert.PerformClick()

        astrScene = IO.File.ReadAllLines(IO.Path.Combine(mstrFolder, "chain Half Stretch.pov"))
        Assert.Equal(6, astrScene.Count(Function(strLine) strLine.StartsWith("CreateRing(")))
        Assert.Contains("CreateRing(1, 0, 2, Matl002)", astrScene)
        Assert.Contains("#declare Matl001 = texture { Steel pigment { rgb < 1, 0, 0> } }", astrScene)
        Assert.Contains("#declare Matl002 = texture { Steel pigment { rgb < 0, 0, 1> } }", astrScene)
        Assert.Matches("^// \+w\d+ \+h\d+$", astrScene(7))

        ' The other stretches take their own pitches; "wrong" way turns the weave a quarter.
        mfrm.optRightWay.Checked = True
        mfrm.btnConvert.PerformClick()
        astrScene = IO.File.ReadAllLines(IO.Path.Combine(mstrFolder, "chain Right Way.pov"))
        Assert.Contains("#declare iph     = " & (objMaille.NRWiph(3.96875) * 1.6).ToString(Globalization.CultureInfo.InvariantCulture) & ";", astrScene)
        mfrm.optWrongWay.Checked = True
        mfrm.btnConvert.PerformClick()
        astrScene = IO.File.ReadAllLines(IO.Path.Combine(mstrFolder, "chain Wrong Way.pov"))
        Assert.Contains("#declare iph     = " & (objMaille.NWWipv(3.96875) * 2 * 1.6).ToString(Globalization.CultureInfo.InvariantCulture) & ";", astrScene)
    End Sub

    <Fact>
    Public Sub RenderLeavesThePictureBesideTheScene()
        Dim bmp As Bitmap = Nothing
        Dim astrScene() As String
        Dim strPicture As String = IO.Path.Combine(mstrFolder, "chain Half Stretch.png")
        Dim prcRegister As Process = Process.Start(IO.Path.Combine(Application.StartupPath, "pvengine.exe"))

        prcRegister.WaitForExit()
        UsePicture()
        mfrm.btnRender.PerformClick()

        ' Shell returns at once, so the picture is waited for, a minute at most.
        For intTry As Integer = 1 To 600
            Try
                bmp = New Bitmap(strPicture)
                Exit For
            Catch ex As Exception
                Threading.Thread.Sleep(100)
            End Try
        Next
        astrScene = IO.File.ReadAllLines(IO.Path.Combine(mstrFolder, "chain Half Stretch.pov"))
        Assert.NotNull(bmp)
        Assert.Equal("// +w" & bmp.Width & " +h" & bmp.Height, astrScene(7))

        ' A picture that can't be read stops Render, so the old scene is not rendered again.
        bmp.Dispose()
        IO.File.Delete(strPicture)
        IO.File.WriteAllText(mfrm.txtFileIn.Text, "not a picture")
        Using tmrClose As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler tmrClose.Tick, AddressOf CloseMessageBoxes
            mfrm.btnRender.PerformClick()
        End Using
        Threading.Thread.Sleep(3000)
        Assert.False(IO.File.Exists(strPicture))
    End Sub
End Class
