''' <summary>
''' Each test fills a temporary file before opening a reader on it, and Dispose deletes the file
''' afterwards.
''' </summary>
Public Class INIReaderTests
    Implements IDisposable

    Private mstrFile As String = IO.Path.GetTempFileName()

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(mstrFile)
    End Sub

    <Fact>
    Public Sub MissingKeysGiveTheDefaultOrNothing()
        ' NumUnits=x is no whole number, so ReadInteger gives the default; blanks around = in
        ' WireDia are trimmed.
        IO.File.WriteAllLines(mstrFile, New String() {"[Units]", "NumUnits=x", "[General]", "WireDia = 1.6"})
        Dim objIni As New Torrivo.INIReader(mstrFile)

        objIni.Section = "general"
        Assert.Equal("1.6", objIni.ReadString("WIREDIA"))
        Assert.Equal("", objIni.ReadString("RingID"))
        ' NumUnits lies in [Units], not the current section, so it reads as missing.
        Assert.Equal("", objIni.ReadString("NumUnits"))
        Assert.Equal(7, objIni.ReadInteger("Units", "NumUnits", 7))
        Assert.Equal(7, objIni.ReadInteger("Units", "Unit1", 7))
        Assert.Equal(0, New Torrivo.INIReader(mstrFile & ".missing").ReadInteger("Units", "NumUnits", 0))
    End Sub

    <Fact>
    Public Sub WriteKeepsOtherLinesAndAddsWhatIsMissing()
        IO.File.WriteAllLines(mstrFile, New String() {"; settings", "[Units]", "Unit1=mm,1", "", "[General]", "Hang=Half Stretch"})
        Dim objIni As New Torrivo.INIReader(mstrFile)

        objIni.Section = "Units"
        objIni.Write("NumUnits", "1")
        objIni.Section = "General"
        objIni.Write("hang", "Right Way")
        objIni.Section = "Render"
        objIni.Write("Width", "64")

        ' NumUnits lands after Unit1, the last non-blank line of [Units], ahead of the blank line;
        ' hang replaces Hang in the caller's spelling; [Render] is added at the end.
        Assert.Equal(New String() {"; settings", "[Units]", "Unit1=mm,1", "NumUnits=1", "", "[General]", "hang=Right Way", _
            "[Render]", "Width=64"}, IO.File.ReadAllLines(mstrFile))
        Assert.Equal(1, New Torrivo.INIReader(mstrFile).ReadInteger("Units", "NumUnits", 0))
    End Sub
End Class
