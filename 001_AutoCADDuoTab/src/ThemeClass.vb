' Applies skins stored as .dtheme files, which are System.IO.Packaging zip packages in the
' "AutoCAD DuoTab Themes" folder beside the application. ResetTheme fills the shared image, color
' and icon globals and the TP menu items with built-in resources, then closes the current package.
' SetTheme calls ResetTheme first, opens the named package, reads /Content/config.xml and replaces
' items section by section from parts under /Resources/. GetThum reads only the preview image and
' the description of a theme. After loading, the package stays open in ZipPackaging because images
' made by Image.FromStream keep reading from their source stream, and it is closed by the next
' ResetTheme.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Public Class ThemeClass
    ''' <summary>
    ''' WG and CloseB are rebuilt here as new arrays, so SetTheme's writes to single elements always
    ''' start from a full built-in set.
    ''' </summary>
    Public Shared Sub ResetTheme()
        LL = My.Resources.L
        LL2 = My.Resources.L2
        ML = My.Resources.M
        ML2 = My.Resources.M2
        RL = My.Resources.R
        RL2 = My.Resources.R2
        TP.MainMenu.Image = My.Resources.Settings22
        TP.SaveAll.Image = My.Resources.SaveAll
        TP.SaveAndCloseAll.Image = My.Resources.Saveme
        TP.SaveAllThenExit.Image = My.Resources.delete_down
        TP.CloseNotSave.Image = Nothing
        TP.NoSaveThenExit.Image = My.Resources.delete_down
        TP.ShowAll.Image = Nothing
        TP.Crashdeal.Image = My.Resources.Symbol_Player_Record
        TP.DllMan.Image = Nothing
        TP.Settings.Image = My.Resources.Settings
        TP.AboutTab.Image = Nothing
        TP.ShowInDirs.Image = My.Resources.csreview_N
        TP.SaveMe.Image = My.Resources.Saveme
        TP.SaveMeAs.Image = My.Resources.SaveAs
        TP.OpenInNewProcess.Image = My.Resources.openinnew
        TP.CloseMeExit.Image = Nothing
        TP.DisCardMeExit.Image = My.Resources.delete_down
        TP.PasteToSTicks.Image = My.Resources.Stick
        TP.hideMe.Image = My.Resources.HideMe
        TP.OnlyICON.Image = Nothing
        TP.CloseOthers.Image = Nothing
        TP.DocsPanels.BackgroundImage = Nothing
        TP.DocsPanels.BackgroundImageLayout = ImageLayout.Center

        WG = {My.Resources.WorkGrou, My.Resources.WorkGrouBig1, My.Resources.WorkGrouBig2, My.Resources.WorkGrouBig3}
        TP.WorkGroup.Image = WG(0)

        CloseB = {My.Resources.Close0, My.Resources.Close1, My.Resources.Close2}
        ' RecPen gets four colors, but a theme's Frame section replaces only the first three, so
        ' RecPen(3) keeps this gray.
        RecPen = {Color.FromArgb(196, 196, 196), Color.Transparent, Color.FromArgb(254, 254, 254), Color.FromArgb(196, 196, 196)}
        TitlePen = Color.Transparent
        Rm_Color(0) = Color.Black
        Rm_Color(1) = Color.White
        'msgbox icon
        MsgBoxIcon = {My.Resources.msgbox_icon1, My.Resources.msgbox_icon2, My.Resources.msgbox_icon3, My.Resources.msgbox_icon4, My.Resources.msgbox_icon5, My.Resources.msgbox_icon6, My.Resources.msgbox_icon7, My.Resources.msgbox_icon8, My.Resources.msgbox_icon9, My.Resources.msgbox_icon0}
        ' ZipPackaging is Nothing before any theme has loaded, or it may already be closed. The
        ' empty Catch covers both cases, so a reset does not fail here.
        Try
            ZipPackaging.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns a two-slot array. Slot 0 holds the Theme.png preview as an Image, and slot 1 holds
    ''' Description.txt as a Char array decoded with the system default code page. A slot stays
    ''' Nothing when its part is missing or unreadable, and both stay Nothing when the file does not
    ''' exist. For a theme named Dark, the file is &lt;app folder&gt;\AutoCAD DuoTab
    ''' Themes\Dark.dtheme.
    ''' </summary>
    Public Shared Function GetThum(ByVal themename As String) As Object()
        Dim rtn(1) As Object
        Dim DThemeFilePath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Themes\" & themename & ".dtheme"
        If FileSystem.FileExists(DThemeFilePath) Then
            With TP
                Try
                    ' The package is opened read-only with FileShare.Read and is kept in
                    ' ZipPackaging, because the preview image still reads from the part stream.
                    ZipPackaging = System.IO.Packaging.Package.Open(DThemeFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Dim partUri As New System.Uri("/Resources/Theme.png", UriKind.Relative)
                    rtn(0) = Image.FromStream(ZipPackaging.GetPart(partUri).GetStream())
                Catch ex As Exception
                End Try

                Try
                    ZipPackaging = System.IO.Packaging.Package.Open(DThemeFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Dim partUri As New System.Uri("/Content/Description.txt", UriKind.Relative)
                    Dim xmlstream As System.IO.Stream = ZipPackaging.GetPart(partUri).GetStream()
                    ' An upper bound of Length - 1 makes the buffer exactly Length bytes long. For
                    ' example, a 120-byte part gives indexes 0 to 119.
                    Dim data(xmlstream.Length - 1) As Byte
                    xmlstream.Read(data, 0, xmlstream.Length)
                    rtn(1) = System.Text.Encoding.Default.GetChars(data)
                Catch ex As Exception
                End Try
            End With
        End If
        Return rtn
    End Function
    ''' <summary>
    ''' Returns False when the theme file or its config.xml is missing, or when config.xml has no
    ''' DTheme root. Otherwise it returns True even if every section failed, because each section
    ''' swallows its own errors and leaves its items built-in.
    ''' </summary>
    Public Shared Function SetTheme(ByVal ThemeName As String) As Boolean
        Try
            ' Put back the built-in set, which releases the previous package, before opening the
            ' new one, so no item keeps an image of a closed package.
            ResetTheme()
        Catch ex As Exception

        End Try
        Dim DThemeFilePath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Themes\" & ThemeName & ".dtheme"
        If FileSystem.FileExists(DThemeFilePath) Then

            With TP

                ' Unlike the sections below, this open and the config.xml read sit outside any
                ' Try, so a corrupt or locked package throws out of SetTheme to the caller.
                ZipPackaging = System.IO.Packaging.Package.Open(DThemeFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim partUri As New System.Uri("/Content/config.xml", UriKind.Relative)
                Dim xml As New Xml.XmlDocument
                ' With no resolver set, external entities or DTDs referenced by config.xml are not
                ' fetched.
                xml.XmlResolver = Nothing
                If ZipPackaging.PartExists(partUri) Then
                    Dim xmlstream As System.IO.Stream = ZipPackaging.GetPart(partUri).GetStream()
                    Dim data(xmlstream.Length - 1) As Byte
                    xmlstream.Read(data, 0, xmlstream.Length)
                    Dim MS As New System.IO.MemoryStream(data)
                    xml.Load(MS)
                    MS.Dispose()
                Else
                    Return False
                End If

                Try
                    ' Each section below has its own Try. A missing or broken section keeps
                    ' whatever ResetTheme gave its items, and the sections after it still load. A
                    ' missing Main element makes every section fail on Maincat, and SetTheme still
                    ' returns True.
                    Dim Maincat As System.Xml.XmlNode = xml.SelectSingleNode("DTheme").SelectSingleNode("Main")

                    Try
                        Dim MainNode As System.Xml.XmlNode = Maincat.SelectSingleNode("MainMenu")
                        ' Image names are part names under /Resources/. For example,
                        ' <Image>menu.png</Image> becomes the part URI /Resources/menu.png.
                        Dim imgUri = "/Resources/" & MainNode.SelectSingleNode("Image").InnerText
                        .MainMenu.Image = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                    Catch ex As Exception
                        'not important
                    End Try

                    Try
                        Dim MainItem As System.Xml.XmlNode = Maincat.SelectSingleNode("MainMenuItem")
                        ' Each child needs an Index element and an Image element. All entries
                        ' share one Try, so a bad entry stops the entries after it, while the ones
                        ' already applied stay. A bad entry is, for example, a non-numeric Index
                        ' or one beyond MainMenuS's items.
                        For Each imgitem As System.Xml.XmlNode In MainItem.ChildNodes
                            Dim imgidx = CType(imgitem.SelectSingleNode("Index").InnerText, Integer)
                            Dim imgUri = "/Resources/" & imgitem.SelectSingleNode("Image").InnerText
                            ' "Nothing" or an empty name clears the icon, and "Default" keeps the
                            ' built-in one. Any other value is loaded as a part.
                            Select Case imgUri
                                Case "/Resources/Nothing", "/Resources/"
                                    .MainMenuS.Items(imgidx).Image = Nothing
                                Case "/Resources/Default"
                                    Continue For
                                Case Else
                                    .MainMenuS.Items(imgidx).Image = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                            End Select
                        Next
                    Catch ex As Exception
                    End Try



                    Try
                        Dim BookMark As System.Xml.XmlNode = Maincat.SelectSingleNode("BookMark")
                        Dim imgUri = "/Resources/" & BookMark.SelectSingleNode("state001").InnerText
                        ' The four states fill WG(0) to WG(3) in order. If state003 fails, WG(0)
                        ' and WG(1) are already replaced, but WorkGroup.Image keeps the built-in
                        ' image because it is assigned only after all four states load.
                        WG(0) = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        imgUri = "/Resources/" & BookMark.SelectSingleNode("state002").InnerText
                        WG(1) = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        imgUri = "/Resources/" & BookMark.SelectSingleNode("state003").InnerText
                        WG(2) = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        imgUri = "/Resources/" & BookMark.SelectSingleNode("state004").InnerText
                        WG(3) = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        .WorkGroup.Image = WG(0)
                    Catch ex As Exception
                        'not important
                    End Try

                    Try
                        Dim Scenery As System.Xml.XmlNode = Maincat.SelectSingleNode("Scenery")
                        Dim Layout As Integer = CType(Scenery.SelectSingleNode("Layout").InnerText, Integer)
                        Dim imgUri = "/Resources/" & Scenery.SelectSingleNode("Image").InnerText
                        Select Case Layout
                            ' Values 0 to 4 are the ImageLayout members None, Tile, Center,
                            ' Stretch and Zoom, so 3 stretches the image, while 7 or -1 falls back
                            ' to Center. A non-numeric Layout throws before anything is set.
                            Case 0 To 4
                                .DocsPanels.BackgroundImageLayout = CType(Layout, ImageLayout)
                            Case Else
                                .DocsPanels.BackgroundImageLayout = ImageLayout.Center
                        End Select
                        Select Case imgUri
                            ' Here Default also clears the picture, which matches the built-in
                            ' look where ResetTheme leaves DocsPanels without a background image.
                            ' If the image part then fails to load, the new layout stays applied.
                            Case "/Resources/Nothing", "/Resources/", "/Resources/Default"
                                .DocsPanels.BackgroundImage = Nothing
                            Case Else
                                .DocsPanels.BackgroundImage = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        End Select
                    Catch ex As Exception
                        'not important
                    End Try

                    Try
                        Dim BackGround As System.Xml.XmlNode = Maincat.SelectSingleNode("BackGround")
                        ' The hover set (LL2, ML2, RL2) and the selected set (LL, ML, RL) load in
                        ' separate Try blocks, so either one can fail while the other applies.
                        ' Within a set, the pieces are assigned left to right, so a failure on
                        ' Right leaves Left and Mid themed.
                        Try
                            Dim BackgroundHover As System.Xml.XmlNode = BackGround.SelectSingleNode("Hover")
                            Dim imgUri = "/Resources/" & BackgroundHover.SelectSingleNode("Left").SelectSingleNode("Image").InnerText
                            LL2 = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                            imgUri = "/Resources/" & BackgroundHover.SelectSingleNode("Mid").SelectSingleNode("Image").InnerText
                            ML2 = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                            imgUri = "/Resources/" & BackgroundHover.SelectSingleNode("Right").SelectSingleNode("Image").InnerText
                            RL2 = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        Catch ex As Exception
                            'not important
                        End Try

                        Try
                            Try
                                ' The element name must be spelled Selceted in config.xml, because
                                ' SelectSingleNode matches names exactly.
                                Dim BackgroundDown As System.Xml.XmlNode = BackGround.SelectSingleNode("Selceted")
                                Dim imgUri = "/Resources/" & BackgroundDown.SelectSingleNode("Left").SelectSingleNode("Image").InnerText
                                LL = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                                imgUri = "/Resources/" & BackgroundDown.SelectSingleNode("Mid").SelectSingleNode("Image").InnerText
                                ML = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                                imgUri = "/Resources/" & BackgroundDown.SelectSingleNode("Right").SelectSingleNode("Image").InnerText
                                RL = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                            Catch ex As Exception
                            End Try
                        Catch ex As Exception
                        End Try

                    Catch ex As Exception
                        'not important
                    End Try

                    Try
                        Dim CloseBtn As System.Xml.XmlNode = Maincat.SelectSingleNode("CloseButton")
                        ' Here Nothing is the element that fills CloseB(0), read as an image name
                        ' just like Hover and Down. It is not the clear-the-icon keyword of the
                        ' menu sections.
                        Dim imgUri = "/Resources/" & CloseBtn.SelectSingleNode("Nothing").InnerText
                        CloseB(0) = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        imgUri = "/Resources/" & CloseBtn.SelectSingleNode("Hover").InnerText
                        CloseB(1) = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        imgUri = "/Resources/" & CloseBtn.SelectSingleNode("Down").InnerText
                        CloseB(2) = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                    Catch ex As Exception
                        'not important
                    End Try
                    Try
                        Dim ContextMenu As System.Xml.XmlNode = Maincat.SelectSingleNode("ContextMenu")
                        ' Follows the same Index and Image rules as MainMenuItem, applied to the
                        ' Rmenu items.
                        For Each imgitem As System.Xml.XmlNode In ContextMenu.ChildNodes
                            Dim imgidx = CType(imgitem.SelectSingleNode("Index").InnerText, Integer)
                            Dim imgUri = "/Resources/" & imgitem.SelectSingleNode("Image").InnerText
                            Select Case imgUri
                                Case "/Resources/Nothing", "/Resources/"
                                    .Rmenu.Items(imgidx).Image = Nothing
                                Case "/Resources/Default"
                                    Continue For
                                Case Else
                                    .Rmenu.Items(imgidx).Image = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                            End Select
                        Next
                    Catch ex As Exception
                    End Try

                    Try
                        Dim FileIndex As System.Xml.XmlNode = Maincat.SelectSingleNode("FileIndex")
                        For Each imgitem As System.Xml.XmlNode In FileIndex.ChildNodes
                            Dim imgidx = CType(imgitem.SelectSingleNode("Index").InnerText, Integer)
                            Dim imgUri = "/Resources/" & imgitem.SelectSingleNode("Image").InnerText
                            ' This section has no Nothing or Default handling, so every entry must
                            ' name an existing part. Index must lie within MsgBoxIcon, which
                            ' ResetTheme sizes to ten entries, 0 to 9. For example, Index 10
                            ' throws and stops the remaining entries.
                            MsgBoxIcon(imgidx) = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        Next
                    Catch ex As Exception
                    End Try

                    Try
                        Dim Frame As System.Xml.XmlNode = Maincat.SelectSingleNode("Frame")
                        Dim imgUri = "/Resources/" & Frame.SelectSingleNode("Image").InnerText
                        Dim FrameImg As Bitmap = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        ' The frame image is a strip of colors read down column 0: rows 0, 1 and 2
                        ' become RecPen(0) to RecPen(2), and row 3 becomes TitlePen. An image
                        ' under four pixels tall throws partway through, after HasRecPen is
                        ' already True and the earlier pens are set.
                        HasRecPen = True
                        RecPen(0) = FrameImg.GetPixel(0, 0)
                        RecPen(1) = FrameImg.GetPixel(0, 1)
                        RecPen(2) = FrameImg.GetPixel(0, 2)
                        TitlePen = FrameImg.GetPixel(0, 3)
                    Catch ex As Exception

                    End Try

                    Try
                        Dim TextColor As System.Xml.XmlNode = Maincat.SelectSingleNode("Text")
                        Dim imgUri = "/Resources/" & TextColor.SelectSingleNode("Image").InnerText
                        Dim TextMapColor As Bitmap = Image.FromStream(ZipPackaging.GetPart(New System.Uri(imgUri, UriKind.Relative)).GetStream())
                        ' The two text colors come from pixels (0,0) and (0,1), so the image must
                        ' be at least one pixel wide and two pixels tall.
                        Rm_Color(0) = TextMapColor.GetPixel(0, 0)
                        Rm_Color(1) = TextMapColor.GetPixel(0, 1)
                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Return False
                End Try
            End With
        Else
            ' When the theme file is missing, this makes sure the themes folder exists for later
            ' lookups, and CreateDirectory does nothing if it is already there. The built-in look
            ' from ResetTheme stays in effect.
            Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Themes")
            Return False
        End If
        Return True
    End Function
End Class
