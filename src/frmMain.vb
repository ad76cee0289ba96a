''' <summary>
''' Writes a raster table file beside each selected image, placing it with the image's world file
''' and the coordinate system picked in two combo boxes. On load, the projection list next to the
''' executable is parsed into groups and systems, and the group combo is filled. Picking a group
''' refills the system combo. The Files button reads each image's pixel size and world file into
''' IMGColl. The create button then converts the chosen system into CoordSys text once and writes
''' one table per image whose world file was read.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Every coordinate system parsed from the projection file, each tagged with the ID of the
    ''' group header above it; filtered by group ID to fill cmbCSName.
    ''' </summary>
    Dim CSColl As New Collection
    ''' <summary>
    ''' Group headers in file order; IDs count up from 0, so an ID matches its position here.
    ''' </summary>
    Dim CSGColl As New Collection
    ''' <summary>
    ''' Images from the last confirmed file selection; replaced as a whole on each OK, so earlier
    ''' picks are dropped.
    ''' </summary>
    Dim IMGColl As New Collection
    ' World files are read and tab files written with a point before the decimals, whatever the
    ' user's locale.
    Dim Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeOpenFileDialog()
        Call InitializeCoordinateSystem()
    End Sub

    Public Sub InitializeOpenFileDialog()
        OpenFileDialog1.Filter = "Images (*.BMP;*.JPG;*.GIF;*.PNG;*.TIF)|*.BMP;*.JPG;*.GIF;*.PNG;*.TIF|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = True
        ' Set the Title property.
        OpenFileDialog1.Title = "Select Images"
    End Sub
    ''' <summary>
    ''' If the file is missing, both combos stay empty and cmdCreateTab_Click exits at once because
    ''' nothing is selected.
    ''' </summary>
    Public Sub InitializeCoordinateSystem()
        Dim CoordinateSystemFile As String

        CoordinateSystemFile = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\" & "MAPINFOW.PRJ"
        If IO.File.Exists(CoordinateSystemFile) Then
            Call ReadCS(CoordinateSystemFile)
            Call PopulateCSG()
        End If

    End Sub
    ''' <summary>
    ''' Setting SelectedIndex to 0 fires cmbCSGroup_SelectedIndexChanged, which fills the system
    ''' combo, so ReadCS must have run first.
    ''' </summary>
    Private Sub PopulateCSG()
        Dim oCSG As CSG
        cmbCSGroup.Items.Clear()
        For Each oCSG In CSGColl
            cmbCSGroup.Items.Add(oCSG)
        Next
        If cmbCSGroup.Items.Count > 0 Then cmbCSGroup.SelectedIndex = 0
    End Sub
    Private Sub PopulateCS(ByVal GroupID As Integer)
        Dim oCS As CS
        cmbCSName.Items.Clear()
        For Each oCS In CSColl
            If oCS.CSgroupID = GroupID Then cmbCSName.Items.Add(oCS)
        Next
        If cmbCSName.Items.Count > 0 Then cmbCSName.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Lines starting with `"---` open a new group, and iCSGID goes from -1 to 0 for the first one.
    ''' Other lines that have `",` after the second character become systems of the current group.
    ''' Lines before any header get group -1 with an empty name. Blank lines and lines of four or
    ''' fewer trimmed characters are skipped.
    ''' </summary>
    Private Sub ReadCS(ByVal mapinfoPRJFile As String)
        Dim sString As String
        Dim i As Integer
        Dim sCSGName As String = ""
        Dim iCSGID As Integer = -1
        Dim sa() As String
        Try
            Using PRJDB As New IO.StreamReader(mapinfoPRJFile, System.Text.Encoding.Default)

                sa = Split(PRJDB.ReadToEnd, vbCrLf)
                PRJDB.Close()
                For i = 0 To sa.Length - 1
                    sString = sa(i)
                    If sString <> String.Empty Then
                        If Trim(sString).Length > 4 Then
                            If Mid(sString, 1, 4) = """---" Then ' если это CoordinateSystemGroup
                                iCSGID += 1
                                ' Keeps the text through the closing `---"`, and the next line
                                ' strips both markers, e.g. `"--- UTM ---", x` gives "UTM".
                                sCSGName = Mid(sString, 1, InStr(sString, "---""") + 3)
                                sCSGName = Trim(Replace(Replace(sCSGName, """---", ""), "---""", ""))
                                CSGColl.Add(New CSG(sCSGName, iCSGID))
                            Else
                                If InStr(sString, """,") - 2 > 0 Then
                                    CSColl.Add(New CS(sString, sCSGName, iCSGID))
                                Else
                                    ' если ошибка нумерации разделителей вокруг EPSG кода
                                End If
                            End If
                        End If
                    End If
                Next

            End Using
        Catch ex As Exception
            MsgBox("Error reading file " & mapinfoPRJFile & "at line " & sString & "Error: " & ex.StackTrace)
        End Try
    End Sub


    Private Sub cmdFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFiles.Click
        Dim oIMG As IMG
        Dim result As DialogResult = OpenFileDialog1.ShowDialog()
        ' Test result.
        If result = DialogResult.OK Then ' Test result.
            ' Only an OK resets the collection; on Cancel the previous images stay and the label
            ' below shows their count again.
            IMGColl = New Collection            ' Use a try/catch block when loading an image.
            For Each sFile As String In OpenFileDialog1.FileNames()
                Try
                    Using fs As New System.IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read)
                        ' With image data validation off, the image is used only for Width and
                        ' Height here, and it is disposed before its stream.
                        Using image As System.Drawing.Image = System.Drawing.Image.FromStream(fs, False, False)

                            oIMG = New IMG(sFile)
                            oIMG.Width = image.Width
                            oIMG.Height = image.Height
                            oIMG.Wld = GetWorldFile(sFile)

                            IMGColl.Add(oIMG)
                        End Using
                    End Using
                Catch ex As System.Security.SecurityException
                    ' The user lacks appropriate permissions to read files, discover paths, etc.
                    MessageBox.Show("Security error. Please contact your administrator for details." + vbLf + vbLf + _
                    "Error message: " + ex.Message & vbLf & vbLf + _
                    "Details (send to Support):" & vbLf & vbLf + ex.StackTrace)
                Catch ex As Exception
                    ' Could not load the image - probably related to Windows file system permissions.
                    MessageBox.Show("Cannot read the image: " + sFile.Substring(sFile.LastIndexOf(IO.Path.DirectorySeparatorChar)) + _
                    ". You may not have permission to read the file, or " + "it may be corrupt." + _
                    vbLf + vbLf + "Reported error: " + ex.Message)
                End Try
            Next
        End If

        lblFiles.Text = "loaded " & IMGColl.Count & " images"
    End Sub

    Private Sub cmbCSGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCSGroup.SelectedIndexChanged
        ' Assumes every item in cmbCSGroup is a CSG, as PopulateCSG adds them.
        Call PopulateCS(DirectCast(cmbCSGroup.SelectedItem, CSG).CSgroupID)
    End Sub

    ''' <summary>
    ''' The world file is named from the image's extension via WldExtesion and sits beside the
    ''' image. Its first six lines fill the fields in order. Valid is set only if every line
    ''' converts without an exception; a missing file or a bad line leaves Valid False.
    ''' </summary>
    Private Function GetWorldFile(ByVal ImageFile As String) As wld2tab.WorldFile
        Dim wldFileName As String
        Dim wldExt As String
        Dim oWLD As New WorldFile

        wldExt = WldExtesion(IO.Path.GetExtension(ImageFile))

        wldFileName = Replace(ImageFile, IO.Path.GetExtension(ImageFile), "." & wldExt)
        If IO.File.Exists(wldFileName) Then

            Try
                Using objReader As New IO.StreamReader(wldFileName)

                    Dim sLine As String
                    Dim iCounter As Integer
                    iCounter = 0
                    ' The loop ends after the ReadLine that returns Nothing; that pass bumps the
                    ' counter past 6, so no case matches.
                    Do
                        sLine = objReader.ReadLine()
                        iCounter = iCounter + 1
                        Select Case iCounter
                            Case 1
                                oWLD.XRes = Convert.ToDouble(sLine, Invariant) ' Размер пикселэ по оси Х
                            Case 2
                                oWLD.XRot = Convert.ToDouble(sLine, Invariant) ' параметры вращения
                            Case 3
                                oWLD.YRot = Convert.ToDouble(sLine, Invariant)
                            Case 4
                                oWLD.YRes = Convert.ToDouble(sLine, Invariant) ' Размер пикселэ по оси У 
                            Case 5
                                oWLD.X = Convert.ToDouble(sLine, Invariant) ' координаты центра верхнего левого пикселэ
                            Case 6
                                oWLD.Y = Convert.ToDouble(sLine, Invariant)
                        End Select
                    Loop Until sLine Is Nothing
                    oWLD.Valid = True
                    objReader.Close()
                End Using
            Catch ex As Exception
                MsgBox("Error reading World File " + vbCrLf + wldFileName + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End If
        Return oWLD
    End Function

    ''' <summary>
    ''' Takes the extension's first and last letters plus "w": ".jpg" gives "jgw" and ".tiff" gives
    ''' "tfw".
    ''' </summary>
    Private Function WldExtesion(ByVal ImageExtension As String) As String
        Return Mid(ImageExtension, 2, 1) & Mid(ImageExtension, Len(ImageExtension)) & "w"
    End Function

    Private Sub cmdCreateTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateTab.Click
        Dim oIMG As IMG
        Dim sCS As String
        If cmbCSName.SelectedItem Is Nothing Then Exit Sub
        ' The CoordSys text is built once and shared by all images.
        sCS = GetCoordSys(DirectCast(cmbCSName.SelectedItem, CS).CSValue)
        For Each oIMG In IMGColl
            If oIMG.Wld.Valid Then
                Call WriteTabFile(oIMG, sCS)
            Else
                MsgBox("Image " & oIMG.ToString & " is rotated" & vbCrLf & _
                "can't create tab file!", MsgBoxStyle.Exclamation)
            End If
        Next
        lblFiles.Text = "Done."
    End Sub

    ''' <summary>
    ''' Keeps the comma-separated fields after the first `",`, e.g. `"UTM 37", 8, 104, 7, 39` gives
    ''' " 8","104","7","39". The first piece keeps the space after the comma, so it is compared
    ''' trimmed. Code 0 is non-earth with the unit in the second field. Code 1 is lon/lat in
    ''' degrees. Any other code has its unit in the third field: here "7" becomes `"m"`, giving
    ''' `Units "m"`.
    ''' </summary>
    Private Function GetCoordSys(ByVal CSValue As String) As String
        ' Any failure below, such as a missing field, jumps to ErrorHandler, which returns the raw
        ' projection without a Units line.
        On Error GoTo ErrorHandler
        Dim sa0() As String
        sa0 = Split(Mid(CSValue, InStr(CSValue, """,") + 2), ", ")
        Dim sUnit As String = ""

        If Trim(sa0(0)) = "0" Then
            ' non earth
            sUnit = UnitConvertor(sa0(1))
            Return "CoordSys NonEarth Units " & sUnit & vbCrLf & "Units " & sUnit
        ElseIf Trim(sa0(0)) = "1" Then
            ' earth lonlat
            Return "CoordSys Earth Projection " & Join(sa0, ", ") & vbCrLf & "Units ""degree"""
        Else
            If sa0.Length > 2 Then
                sa0(2) = UnitConvertor(sa0(2))
                Return "CoordSys Earth Projection " & Join(sa0, ", ") & vbCrLf & "Units " & sa0(2)
            Else
                Return "CoordSys Earth Projection " & Join(sa0, ", ")
            End If
        End If
ErrorHandler:
        MsgBox("Error convert CoordSys" & vbCrLf & CSValue)
        Return "CoordSys Earth Projection " & Join(sa0, ", ")

    End Function
    
    ''' <summary>
    ''' Builds the table text in memory and writes it only once it is complete, so a failure before
    ''' the write leaves no file. The text holds the header, four corner control points mapping
    ''' world coordinates to pixel corners, then the CoordSys lines.
    ''' </summary>
    Private Sub WriteTabFile(ByVal pIMG As IMG, ByVal CS As String)
        Dim iWidth, iHeight As Double ' img px x,y
        Dim sTabString, sTabFilename As String
        Dim dRX, dRY As Double ' True X,Y
        Dim dUX, dUY As Double ' Unit X,Y
        Dim iX, iY As Double ' x,y upper left
        Dim iX2, iY2 As Double ' x,y lower right
        Try
            sTabString = "!table" & vbCrLf
            sTabString = sTabString & "!version 300" & vbCrLf
            sTabString = sTabString & "!charset WindowsCyrillic" & vbCrLf
            sTabString = sTabString & "Definition Table" & vbCrLf
            sTabString = sTabString & "File """ & pIMG.ToString & """" & vbCrLf
            sTabString = sTabString & "Type ""RASTER""" & vbCrLf

            iX = pIMG.Wld.X
            iY = pIMG.Wld.Y
            dUX = pIMG.Wld.XRes
            dUY = pIMG.Wld.YRes
            iWidth = pIMG.Width ' px
            iHeight = pIMG.Height 'px
            ' Extent in world units; YRes is usually negative, so dRY is too and iY2 lies below
            ' iY.
            dRX = pIMG.Width * dUX
            dRY = pIMG.Height * dUY
            iX2 = iX + dRX
            iY2 = iY + dRY

            ' The world file gives the centre of the top-left pixel, so half a pixel is subtracted
            ' to reach its corner. With X=1000, XRes=2 and Width=100, the corners are 999 at pixel
            ' 0 and 1199 at pixel 100. With Y=5000 and YRes=-2, the top edge is 5001.
            sTabString = sTabString & _
            "(" & (iX - dUX / 2).ToString(Invariant) & "," & (iY - dUY / 2).ToString(Invariant) & ") (0,0) Label ""Point 1""," & vbCrLf
            sTabString = sTabString & _
            "(" & (iX2 - dUX / 2).ToString(Invariant) & "," & (iY - dUY / 2).ToString(Invariant) & ") (" & iWidth & ",0) Label ""Point 2""," & vbCrLf
            sTabString = sTabString & _
            "(" & (iX - dUX / 2).ToString(Invariant) & "," & (iY2 - dUY / 2).ToString(Invariant) & ") (0," & iHeight & ") Label ""Point 3""," & vbCrLf
            sTabString = sTabString & _
            "(" & (iX2 - dUX / 2).ToString(Invariant) & "," & (iY2 - dUY / 2).ToString(Invariant) & ") (" & iWidth & "," & iHeight & ") Label ""Point 4""" & vbCrLf
            sTabString = sTabString & CS & vbCrLf

            ' The table name is the image's ToString text with its extension swapped for .tab,
            ' combined with the image file's folder.
            sTabFilename = Replace(pIMG.ToString, IO.Path.GetExtension(pIMG.ToString), ".tab")
            sTabFilename = IO.Path.Combine(IO.Path.GetDirectoryName(pIMG.FileName), sTabFilename)

            Using mySW As New IO.StreamWriter(sTabFilename, False, System.Text.Encoding.Default)
                mySW.Write(sTabString)
                mySW.Close()
            End Using
        Catch ex As Exception
            MsgBox("WriteTabFile " & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Known numeric unit codes become quoted unit names, e.g. "7" gives `"m"`. Unknown numbers
    ''' such as "12", and non-numeric text, come back unchanged and unquoted.
    ''' </summary>
    Private Function UnitConvertor(ByVal num As String) As String
        Dim isNumber As Boolean = True
        Dim sUnitName As String = ""
        If IsNumeric(Trim(num)) Then ' if is number 
            Select Case CInt(Trim(num))
                Case 0
                    sUnitName = "mi"
                Case 1
                    sUnitName = "km"
                Case 2
                    sUnitName = "in"
                Case 3
                    sUnitName = "ft"
                Case 4
                    sUnitName = "yd"
                Case 5
                    sUnitName = "mm"
                Case 6
                    sUnitName = "cm"
                Case 7
                    sUnitName = "m"
                Case 8
                    sUnitName = "survey ft"
                Case 9
                    sUnitName = "nmi"
                Case 31
                    sUnitName = "ch"
                Case 30
                    sUnitName = "li"
                Case 32
                    sUnitName = "rd"
                Case Else
                    sUnitName = num
                    isNumber = False
            End Select
        Else
            sUnitName = num
            isNumber = False
        End If
        If isNumber Then sUnitName = """" & sUnitName & """"
        Return sUnitName
    End Function

    Private Sub LinkObbemex_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkObbemex.LinkClicked
        ' Lets the shell open the label's text with its default handler.
        Process.Start(LinkObbemex.Text)
    End Sub

End Class
