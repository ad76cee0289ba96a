' Drives frmMain as the program does: the form is shown, its controls are found by name and
' its private members are called by reflection. Needs an X display (Xvfb).
Public Class FrmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a new form; xUnit builds a new instance of the class per test, and the
    ''' constructor shows the form, which loads the catalogue into both combo boxes.
    ''' </summary>
    Private ReadOnly form As New wld2tab.frmMain
    ''' <summary>
    ''' A random folder under the temp path keeps each test's world and tab files apart, and Dispose
    ''' deletes it recursively.
    ''' </summary>
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Public Sub New()
        IO.Directory.CreateDirectory(folder)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        IO.Directory.Delete(folder, True)
    End Sub

    Private Function Find(Of T As Control)(ByVal name As String) As T
        ' The search includes nested controls; index (0) throws if no control has that name.
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    Private Function CallPrivate(ByVal name As String, ParamArray args() As Object) As Object
        ' GetMethod returns Nothing for an unknown name, so a misspelt member fails here with a
        ' NullReferenceException rather than an assertion.
        Return GetType(wld2tab.frmMain).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, args)
    End Function

    Private Sub SetPrivate(ByVal name As String, ByVal value As Object)
        GetType(wld2tab.frmMain).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, value)
    End Sub

    Private Function WriteWorld(ByVal image As String, ByVal world As String) As String
        Dim path As String = IO.Path.Combine(folder, image)
        ' The six lines are read as XRes, XRot, YRot, YRes, X, Y (see the assertion below); only
        ' the world file is created, never the image itself.
        IO.File.WriteAllText(IO.Path.ChangeExtension(path, world), "2" & vbLf & "0" & vbLf & "0" & vbLf & "-2" & vbLf & "1000.5" & vbLf & "5000.5" & vbLf)
        Return path
    End Function

    <Fact>
    Public Sub StartFillsBothListsFromTheCatalogue()
        Dim groups = Find(Of ComboBox)("cmbCSGroup")
        Dim names = Find(Of ComboBox)("cmbCSName")
        Assert.Equal(3, groups.Items.Count)
        Assert.Equal("Longitude / Latitude", groups.Text)
        Assert.Equal("Longitude / Latitude (WGS 84)", names.Text)
        Assert.Equal(2, names.Items.Count)
    End Sub

    <Fact>
    Public Sub CatalogueListsOnlyNamedEntriesAfterAGroupHeader()
        Dim prj As String = IO.Path.Combine(folder, "test.prj")
        ' The lines are an entry before any header, a quoted header, a line without a quoted name,
        ' and one named entry, so only "Kept" should survive under group "Mine".
        IO.File.WriteAllText(prj, """Before any group"", 0, 7" & vbCrLf & """--- Mine ---"" note" & vbCrLf & "no quoted name, 0, 7" & vbCrLf & """Kept"", 0, 3" & vbCrLf)
        ' New collections replace those filled at startup, so only this file's entries are listed.
        SetPrivate("CSGColl", New Collection)
        SetPrivate("CSColl", New Collection)
        CallPrivate("ReadCS", prj)
        CallPrivate("PopulateCSG")
        Assert.Equal("Mine", Find(Of ComboBox)("cmbCSGroup").Text)
        Assert.Equal({"Kept"}, Find(Of ComboBox)("cmbCSName").Items.Cast(Of Object).Select(Function(o) o.ToString()))
    End Sub

    <Fact>
    Public Sub ChoosingACategoryListsOnlyItsCoordinateSystems()
        Dim names = Find(Of ComboBox)("cmbCSName")
        ' Setting SelectedIndex raises the form's selection handler, which refills the name list
        ' and selects its first entry.
        Find(Of ComboBox)("cmbCSGroup").SelectedIndex = 2
        Assert.Equal({"Non-Earth (meters)", "Non-Earth (feet)"}, names.Items.Cast(Of Object).Select(Function(o) o.ToString()))
        Assert.Equal(0, names.SelectedIndex)
    End Sub

    <Fact>
    Public Sub OpeningReadsTheWorldFileBesideTheImage()
        Dim wld = DirectCast(CallPrivate("GetWorldFile", WriteWorld("map.tif", ".tfw")), wld2tab.WorldFile)
        Assert.True(wld.Valid)
        Assert.Equal({2.0, 0, 0, -2.0, 1000.5, 5000.5}, {wld.XRes, wld.XRot, wld.YRot, wld.YRes, wld.X, wld.Y})
        ' With no world file beside the image, Valid is false.
        Assert.False(DirectCast(CallPrivate("GetWorldFile", IO.Path.Combine(folder, "none.tif")), wld2tab.WorldFile).Valid)
    End Sub

    <Fact>
    Public Sub CreateTabWritesTheTabBesideTheImage()
        Dim path As String = WriteWorld("map.jpg", ".jgw")
        Dim img As New wld2tab.IMG(path) With {.Width = 100, .Height = 50}
        Dim images As New Collection
        images.Add(img)
        SetPrivate("IMGColl", images)
        ' The first name of this group is selected, and it produces the CoordSys line asserted
        ' below.
        Find(Of ComboBox)("cmbCSGroup").SelectedIndex = 1
        ' A locale with a decimal comma changes neither the world file read nor the tab written.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE uses a decimal comma, so any culture-sensitive parse or format of 1000.5 would
        ' change the numbers.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            img.Wld = DirectCast(CallPrivate("GetWorldFile", path), wld2tab.WorldFile)
            Find(Of Button)("cmdCreateTab").PerformClick()
        Finally
            ' Restoring in Finally keeps the culture from leaking into later tests on this thread.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try

        Dim tab As String = IO.File.ReadAllText(IO.Path.Combine(folder, "map.tab"))
        Assert.Contains("File ""map.jpg""", tab)
        ' The corners are shifted half a pixel from the world origin: 1000.5 - 2/2 = 999.5 and
        ' 5000.5 + 2/2 = 5001.5; x = 999.5 + 100*2 = 1199.5, y = 5001.5 - 50*2 = 4901.5.
        Assert.Contains("(999.5,5001.5) (0,0) Label ""Point 1""," & vbCrLf, tab)
        Assert.Contains("(1199.5,5001.5) (100,0) Label ""Point 2""," & vbCrLf, tab)
        Assert.Contains("(999.5,4901.5) (0,50) Label ""Point 3""," & vbCrLf, tab)
        Assert.Contains("(1199.5,4901.5) (100,50) Label ""Point 4""" & vbCrLf, tab)
        Assert.EndsWith("CoordSys Earth Projection  8, 104, ""m"", 39, 0, 0.9996, 500000, 0" & vbCrLf & "Units ""m""" & vbCrLf, tab)
        Assert.Equal("Done.", Find(Of Label)("lblFiles").Text)

        ' With no coordinate system listed, as when the catalogue is missing, nothing is written.
        IO.File.Delete(IO.Path.Combine(folder, "map.tab"))
        ' With the list emptied, no coordinate system is selected.
        Find(Of ComboBox)("cmbCSName").Items.Clear()
        Find(Of Button)("cmdCreateTab").PerformClick()
        Assert.False(IO.File.Exists(IO.Path.Combine(folder, "map.tab")))
    End Sub

    <Fact>
    Public Sub CoordSysFollowsTheProjectionType()
        ' Projection 0 gives NonEarth with unit code 3 as "ft"; type 1 takes no unit and gets
        ' "degree"; for type 3 the unit code 0 after the datum becomes "mi".
        Assert.Equal("CoordSys NonEarth Units ""ft""" & vbCrLf & "Units ""ft""", CallPrivate("GetCoordSys", """Non-Earth (feet)"", 0, 3"))
        Assert.Equal("CoordSys Earth Projection  1, 104" & vbCrLf & "Units ""degree""", CallPrivate("GetCoordSys", """Longitude / Latitude (WGS 84)"", 1, 104"))
        Assert.Equal("CoordSys Earth Projection  3, 74, ""mi"", -96" & vbCrLf & "Units ""mi""", CallPrivate("GetCoordSys", """Conic, NAD 83"", 3, 74, 0, -96"))
    End Sub

    <Fact>
    Public Sub UnknownUnitCodeIsReturnedUnquoted()
        ' A code with no mapping comes back as given, without quotes.
        Assert.Equal("99", CallPrivate("UnitConvertor", "99"))
    End Sub

    <Fact>
    Public Sub WorldFileExtensionIsFirstAndLastLetterThenW()
        ' The letters are the first and last of the extension plus "w": .tif gives tfw, .jpeg
        ' gives jgw.
        Assert.Equal("tfw", CallPrivate("WldExtesion", ".tif"))
        Assert.Equal("jgw", CallPrivate("WldExtesion", ".jpeg"))
    End Sub
End Class
