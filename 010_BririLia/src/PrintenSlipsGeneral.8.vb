' Builds the general parts of a salary slip on a C1PrintDocument. It adds the title and two-column
' detail table for the basic data, the employer and employee address blocks, and an optional logo,
' each as render objects appended to report.Body. Positions, fonts, colours and grid switches are
' read from fixed indexes of SV, and the logo settings come from WG(17) or from SV. Text lines and
' the detail table are placed with "prev." expressions, so they depend on the order in which
' objects are appended. Every public routine sets Fase and ErBNaam as it goes, and on an exception
' it sets ErModule and calls ErPres instead of rethrowing.
Imports SelnoDor
Imports LogiSal.GeneralFunctions
Imports LogiSal.ReportFunctions
Imports SelnoDor.ReportFunctions

Partial Module PrintenSlipsGeneral

    ''' <summary>
    ''' Adds a title table and then a label/value table directly below it. Rows are filled in a
    ''' fixed order and an optional row is only added when its value is not Nothing. With no
    ''' optional values, j ends at 12, giving 13 rows; with all seven optional values, j ends at 19.
    ''' </summary>
    Public Sub PrintBasisGegevensSlipFiles(ByRef report As C1.C1Preview.C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie)

        ' j is the row index of the cell being written. It is incremented before each row except
        ' the first, so after the last row it holds the index of that row.
        Dim j As Integer = 0

        Try
            Fase = 0
            ErBNaam = ""

            Dim rowTitel As C1.C1Preview.RenderTable = New C1.C1Preview.RenderTable()
            rowTitel.X = SV(70) & "mm"
            rowTitel.Y = SV(71) & "mm"
            ' The title spans both columns of the detail table. For example, SV(88)=60 and
            ' SV(89)=40 give "100mm".
            rowTitel.Width = (System.Convert.ToSingle(SV(88)) + System.Convert.ToSingle(SV(89))).ToString & "mm"

            ' The title table takes its grid and background from SV(78), SV(79) and SV(75). The
            ' last argument is False, so its border is drawn on all sides, apart from vertical
            ' inner lines.
            GridInstellingen(rowTitel, SV(78), SV(79), SV(75), False)

            rowTitel.Style.FontName = SV(72)
            rowTitel.Style.FontSize = ConvertToInt32(SV(73))
            rowTitel.Style.FontBold = System.Convert.ToBoolean(ConvertToInt32(SV(76)))
            rowTitel.Style.FontItalic = System.Convert.ToBoolean(ConvertToInt32(SV(77)))
            rowTitel.Style.TextColor = ColorTranslator.FromOle(ConvertToInt32(SV(74)))
            rowTitel.Cells(0, 0).Text = If(Engels, "General details", "Basisgegevens")
            report.Body.Children.Add(rowTitel)

            Dim row As C1.C1Preview.RenderTable = New C1.C1Preview.RenderTable()
            ' "prev.x" and "prev.bottom" anchor this table under the object appended just before
            ' it. That is rowTitel, so nothing may be added to the body between the two tables.
            row.X = "prev.x"
            row.Y = "prev.bottom"
            row.Width = (System.Convert.ToSingle(SV(88)) + System.Convert.ToSingle(SV(89))).ToString & "mm"
            row.Cols(0).Width = SV(88) & "mm"
            row.Cols(1).Width = SV(89) & "mm"

            row.Style.FontName = SV(80)
            row.Style.FontSize = ConvertToInt32(SV(81))
            row.Style.FontBold = System.Convert.ToBoolean(ConvertToInt32(SV(84)))
            row.Style.FontItalic = System.Convert.ToBoolean(ConvertToInt32(SV(85)))
            row.Style.TextColor = ColorTranslator.FromOle(ConvertToInt32(SV(82)))

            row.Cells(j, 0).Text = item.loonNummerHeader
            row.Cells(j, 1).Text = item.loonNummer
            j += 1
            row.Cells(j, 0).Text = item.periodeDatumHeader
            row.Cells(j, 1).Text = item.periodeDatum
            j += 1
            row.Cells(j, 0).Text = item.periodeHeader
            row.Cells(j, 1).Text = item.periodeNummerDatum
            j += 1


            row.Cells(j, 0).Text = item.aantalLoonDagenHeader
            row.Cells(j, 1).Text = item.aantalLoonDagen

            ' Each optional row is skipped entirely when its value is Nothing, so later rows shift
            ' up by one index.
            If Not IsNothing(item.aantalZiekteDagen) Then
                j += 1
                row.Cells(j, 0).Text = item.aantalZiekteDagenHeader
                row.Cells(j, 1).Text = item.aantalZiekteDagen
            End If

            If Not IsNothing(item.aantalUren) Then
                j += 1
                row.Cells(j, 0).Text = item.aantalUrenHeader
                row.Cells(j, 1).Text = item.aantalUren
            End If

            j += 1
            row.Cells(j, 0).Text = item.tabelLhKortingHeader
            row.Cells(j, 1).Text = item.tabelLhKorting

            j += 1
            row.Cells(j, 0).Text = item.ContractAwfHeader
            row.Cells(j, 1).Text = item.ContractAwf

            If Not IsNothing(item.arbeidsduur) Then
                j += 1
                row.Cells(j, 0).Text = item.arbeidsduurHeader
                row.Cells(j, 1).Text = item.arbeidsduur
            End If

            If Not IsNothing(item.partTimeFactor) Then
                j += 1
                row.Cells(j, 0).Text = item.partTimeFactorHeader
                row.Cells(j, 1).Text = item.partTimeFactor
            End If

            j += 1
            row.Cells(j, 0).Text = item.geboorteDatumHeader
            row.Cells(j, 1).Text = item.geboorteDatum
            j += 1
            row.Cells(j, 0).Text = item.BSNHeader
            row.Cells(j, 1).Text = item.BSN

            If Not IsNothing(item.beroep) Then
                j += 1
                row.Cells(j, 0).Text = item.beroepHeader
                row.Cells(j, 1).Text = item.beroep
            End If

            If Not IsNothing(item.afdeling) Then
                j += 1
                row.Cells(j, 0).Text = item.afdelingHeader
                row.Cells(j, 1).Text = item.afdeling
            End If


            j += 1
            row.Cells(j, 0).Text = item.datumInDienstHeader
            row.Cells(j, 1).Text = item.datumInDienst

            If Not IsNothing(item.datumUitDienst) Then
                j += 1
                row.Cells(j, 0).Text = item.datumUitDienstHeader
                row.Cells(j, 1).Text = item.datumUitDienst
            End If

            j += 1
            row.Cells(j, 0).Text = item.basisSalarisHeader
            row.Cells(j, 1).Text = item.basisSalaris

            j += 1
            row.Cells(j, 0).Text = item.basisUurLoonHeader
            row.Cells(j, 1).Text = item.basisUurLoon

            j += 1
            row.Cells(j, 0).Text = item.minimumLoonHeader
            row.Cells(j, 1).Text = item.minimumLoon

            j += 1
            row.Cells(j, 0).Text = item.vrijVeldHeader
            row.Cells(j, 1).Text = item.vrijVeld

            ' Pads the table with blank rows so it can reach CumulatievenAantalRegels rows. This
            ' only happens when SV(108) is "1" and the basic data has fewer lines. Example: j=12
            ' and CumulatievenAantalRegels=16 writes rows 14 to 16, and row 13 is not written. If
            ' j+2 exceeds the target, the loop does not run.
            If item.basisGegevensAantalRegels < item.CumulatievenAantalRegels And SV(108) = "1" Then
                For i As Integer = j + 2 To item.CumulatievenAantalRegels
                    row.Cells(i, 0).Text = " "
                    row.Cells(i, 1).Text = " "
                Next

            End If

            ' Called only after all rows exist, because the True branch loops over
            ' table.Rows.Count. With zero rows it would set no grid lines.
            GridInstellingen(row, SV(86), SV(87), SV(83), True)

            report.Body.Children.Add(row)
        Catch excep As System.Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintBasisGegevensSlipFiles"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Applies grid lines, background, cell spacing and alignment to a table. An empty setting
    ''' becomes "0". A non-numeric value makes CType throw, which is handled by the catch.
    ''' DitIsCijferdeel selects an outer-frame style (left, right, bottom) instead of lines on all
    ''' sides.
    ''' </summary>
    Public Sub GridInstellingen(table As C1.C1Preview.RenderTable, Gridwelniet As String, GridKaderKleur As String, GridAchtergrondKleur As String, Optional DitIsCijferdeel As Boolean = False)
        Try
            Fase = 3
            ErBNaam = Gridwelniet

            If Gridwelniet = "" Then Gridwelniet = "0"
            If GridKaderKleur = "" Then GridKaderKleur = "0"
            If GridAchtergrondKleur = "" Then GridAchtergrondKleur = "0"

            Fase = 4
            Dim Welniet As Integer = CType(Gridwelniet, Integer)
            Dim breedte As String = "0.2mm"

            Fase = 5
            ' Example: Gridwelniet "" and GridKaderKleur "XX". The colour first becomes 986895,
            ' then Welniet 0 resets it to "0" with width "0mm", so no visible frame is drawn.
            If GridKaderKleur = "0" Or GridKaderKleur = "XX" Then GridKaderKleur = "986895"
            If Welniet = 0 Then
                GridKaderKleur = "0"
                breedte = "0mm"
            End If

            Fase = 7
            ' "XX" and "0" both mean no background, so the table stays transparent. Any other
            ' value is read as an OLE colour integer.
            If GridAchtergrondKleur = "XX" Or GridAchtergrondKleur = "0" Then
                table.Style.BackColor = Color.Transparent
            Else
                table.Style.BackColor = ColorTranslator.FromOle(CType(GridAchtergrondKleur, Integer))
            End If

            Fase = 9

            table.CellStyle.Spacing.Left = "0.5mm"
            table.CellStyle.Spacing.Right = "0.5mm"


            Fase = 11
            If DitIsCijferdeel Then
                ' Each pass sets the same table-wide style. The bottom line is only assigned on
                ' the pass for the last row, and no top line is set in this branch.
                For i As Integer = 0 To table.Rows.Count - 1
                    table.Style.GridLines.Vert = New C1.C1Preview.LineDef("0mm", Color.White)
                    table.Style.GridLines.Left = New C1.C1Preview.LineDef(breedte, ColorTranslator.FromOle(CType(GridKaderKleur, Integer)))
                    table.Style.GridLines.Right = New C1.C1Preview.LineDef(breedte, ColorTranslator.FromOle(CType(GridKaderKleur, Integer)))
                    If i = table.Rows.Count - 1 Then
                        table.Style.GridLines.Bottom = New C1.C1Preview.LineDef(breedte, ColorTranslator.FromOle(CType(GridKaderKleur, Integer)))

                    End If


                Next

            Else
                Fase = 15
                ' All lines are set first and vertical inner lines are then cleared to 0mm. The
                ' result is a frame with horizontal lines but no column separator.
                table.Style.GridLines.All = New C1.C1Preview.LineDef(breedte, ColorTranslator.FromOle(CType(GridKaderKleur, Integer)))
                table.Style.GridLines.Vert = New C1.C1Preview.LineDef("0mm", Color.White)
            End If


            Fase = 19
            ' Every column is right-aligned, then the first (label) column is switched back to
            ' left alignment.
            table.Style.TextAlignHorz = C1.C1Preview.AlignHorzEnum.Right

            table.Cols(0).Style.TextAlignHorz = C1.C1Preview.AlignHorzEnum.Left

        Catch excep As System.Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - GridInstellingen"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Copies SV into reportFunctions.SlipFileLayout before AddKader is called, then writes the
    ''' name, address and place lines. A frame is only added when SV(40) evaluates to 1; Val gives 0
    ''' for non-numeric text, so no frame is drawn then.
    ''' </summary>
    Public Sub PrintWerkGeverGegevens(ByRef report As C1.C1Preview.C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie)

        Try
            Fase = 0
            ErBNaam = ""
            reportFunctions.SlipFileLayout = SV

            If Val(SV(40)) = 1 Then
                reportFunctions.AddKader(report, Onderdeel.WerkGever, True)
            End If


            ' The first line is placed absolutely. The next two are placed relative to the object
            ' added just before them, so the call order fixes the line order.
            AddText(report, item.werkGeversNaam, Onderdeel.WerkGever, True)
            AddText(report, item.werkGeverAdres, Onderdeel.WerkGever, False)
            AddText(report, item.werkGeverPlaats, Onderdeel.WerkGever, False)
        Catch excep As System.Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintWerkGeverGegevens"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Adds one text line using the position and font settings of the given section. If onderdeel
    ''' matches neither case, the defaults declared here are used: 0,0, Arial size 8, and 5mm
    ''' spacing.
    ''' </summary>
    Public Sub AddText(ByRef report As C1.C1Preview.C1PrintDocument, ByVal value As String, ByVal onderdeel As Onderdeel, firstLine As Boolean)
        Dim renderText As C1.C1Preview.RenderText = New C1.C1Preview.RenderText(report)
        Dim x As String = "0"
        Dim y As String = "0"
        Dim breedte As String = "5"
        Dim Lettertype As String = "Arial"
        Dim lettergrootte As Integer = 8
        Dim bold As Boolean = False
        Dim italiek As Boolean = False
        Dim kleur As String = ""
        Try
            Fase = 0
            ErBNaam = ""

            Fase = 10

            Select Case onderdeel
                Case Onderdeel.WerkGever
                    x = SV(30)
                    y = SV(31)
                    breedte = SV(32)
                    Lettertype = SV(33)
                    lettergrootte = ConvertToInt32(SV(34))
                    kleur = SV(35)
                    bold = ConvertToBoolean(ConvertToInt32(SV(36)))
                    italiek = ConvertToBoolean(ConvertToInt32(SV(37)))
                Case Onderdeel.WerkNemer
                    x = SV(50)
                    y = SV(51)
                    breedte = SV(52)
                    Lettertype = SV(53)
                    lettergrootte = ConvertToInt32(SV(54))
                    kleur = SV(55)
                    ' For WerkNemer, SV(56) and SV(57) are passed straight to ConvertToBoolean,
                    ' while the WerkGever case first converts them with ConvertToInt32.
                    bold = ConvertToBoolean(SV(56))
                    italiek = ConvertToBoolean(SV(57))
            End Select

            If firstLine Then
                renderText.X = x & "mm"
                renderText.Y = y & "mm"
            Else
                renderText.X = x & "mm"
                renderText.Y = "prev.top + " & breedte & "mm"
            End If

            renderText.Style.FontName = Lettertype
            renderText.Style.FontSize = lettergrootte
            renderText.Style.TextColor = ColorTranslator.FromOle(ConvertToInt32(kleur))
            renderText.Style.FontBold = bold
            renderText.Style.FontItalic = italiek

            renderText.Text = value

            report.Body.Children.Add(renderText)
        Catch ex As Exception


            ErModule = "PrintenSlips - PrintenSlipsGeneral - AddText"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as PrintWerkGeverGegevens, but using the WerkNemer settings. SV(60) controls
    ''' whether a frame is drawn.
    ''' </summary>
    Public Sub PrintWerkNemerGegevens(ByRef report As C1.C1Preview.C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie)
        Try
            Fase = 0
            ErBNaam = ""
            reportFunctions.SlipFileLayout = SV

            If Val(SV(60)) = 1 Then
                reportFunctions.AddKader(report, Onderdeel.WerkNemer, True)
            End If


            AddText(report, item.werkNemerNaam, Onderdeel.WerkNemer, True)
            AddText(report, item.werkNemerAdres, Onderdeel.WerkNemer, False)
            AddText(report, item.werkNemerPlaats, Onderdeel.WerkNemer, False)
        Catch excep As System.Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintWerkNemerGegevens"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Looks for a logo in WG(17) first and falls back to the SV(180) settings. WG(17) is only
    ''' parsed when it is longer than 18 characters; otherwise LogoDoen stays "0".
    ''' </summary>
    Public Sub PrintLogo(ByRef report As C1.C1Preview.C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie)
        Try

            Dim renderImage As C1.C1Preview.RenderImage
            Dim waardes() As String

            Fase = 0
            ErBNaam = ""

            Fase = 3
            LogoDoen = "0"
            If WG(17).Length > 18 Then
                If WG(17).IndexOf(";") = -1 Then
                    Fase = 207
                    ' Fixed-width form: character 3 is the flag, characters 4-8 are left, 9-13 are
                    ' top, and the rest is the file name. The width is measured from the image
                    ' itself.
                    LogoDoen = WG(17).Substring(3, 1)
                    LogoLeft = WG(17).Substring(4, 5)
                    LogoTop = WG(17).Substring(9, 5)
                    LogoNaam = Pad & WgNr & "\" & WG(17).Substring(14).Trim
                    LogoBreed = GetBreedteImage(LogoNaam)
                Else
                    Fase = 312
                    ' Semicolon form with six fields: field 0, flag, left, top, width, and file
                    ' name. Example: "a;1;10;15;40;logo.bmp" gives left 10, top 15, width 40.
                    ' Fewer than six fields makes waardes(5) throw.
                    waardes = WG(17).Split(";"c)
                    Oude = waardes(0)
                    LogoDoen = waardes(1)
                    LogoLeft = waardes(2)
                    LogoTop = waardes(3)
                    LogoBreed = waardes(4)
                    LogoNaam = Pad & WgNr & "\" & waardes(5)
                End If
                If LogoNaam = Nothing Then LogoDoen = "0"
            End If

            Fase = 103
            renderImage = New C1.C1Preview.RenderImage()

            Fase = 105
            ' When WG(17) enables a logo, the routine always exits here, even if the file is
            ' missing. The SV(180) fallback is then never used.
            If WG(17).Length > 18 And LogoDoen = "1" Then
                Fase = 128
                If LogoDoen = "1" Then
                    If System.IO.File.Exists(LogoNaam) Then
                        ErBNaam = "Logonaam " & LogoNaam
                        'Bitmap.FromFile houdt de image file open zolang de image bestaat. Daarom wordt een kopie gebruikt en het origineel direct vrijgegeven.
                        Using bron As System.Drawing.Image = Bitmap.FromFile(LogoNaam)
                            renderImage.Image = New Bitmap(bron)
                        End Using
                        ' Left and top are converted to integers before "mm" is appended. The
                        ' width is used as text.
                        CType(renderImage, C1.C1Preview.RenderObject).X = CStr(ConvertToInt32(LogoLeft)) & "mm"
                        CType(renderImage, C1.C1Preview.RenderObject).Y = CStr(ConvertToInt32(LogoTop)) & "mm"
                        CType(renderImage, C1.C1Preview.RenderObject).Width = LogoBreed & "mm"
                        report.Body.Children.Add(renderImage)
                    End If
                End If
                Exit Sub
            End If

            Fase = 126
            If SV(180) = "1" Then
                If System.IO.File.Exists(Pad & SV(183)) Then
                    ErBNaam = "Logonaam " & SV(183)
                    'Bitmap.FromFile houdt de image file open zolang de image bestaat. Daarom wordt een kopie gebruikt en het origineel direct vrijgegeven.
                    Using bron As System.Drawing.Image = Bitmap.FromFile(Pad & SV(183))
                        renderImage.Image = New Bitmap(bron)
                    End Using
                    ' In the fallback, X comes from SV(182) and Y from SV(181). A width of 0 or a
                    ' non-numeric SV(184) means the width is measured from the image file.
                    CType(renderImage, C1.C1Preview.RenderObject).X = SV(182).Trim & "mm"
                    CType(renderImage, C1.C1Preview.RenderObject).Y = SV(181).Trim & "mm"
                    If Val(SV(184)) = 0 Then
                        LogoBreed = GetBreedteImage(Pad & SV(183))
                        CType(renderImage, C1.C1Preview.RenderObject).Width = LogoBreed & "mm"
                    Else
                        CType(renderImage, C1.C1Preview.RenderObject).Width = SV(184).Trim & "mm"
                    End If
                    report.Body.Children.Add(renderImage)

                End If
            End If
        Catch excep As System.Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintLogo"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the image width as whole millimetres in text form. Example: 300 pixels × 0.2646 =
    ''' 79.38, which rounds to "79". It returns "0" when the file is missing or cannot be loaded,
    ''' and the caller then gets a "0mm" width.
    ''' </summary>
    Public Function GetBreedteImage(logoNaam As String) As String
        Try
            Fase = 0
            ErBNaam = ""

            Dim pathToLogo As String
            Const scaleL As Double = 0.2646

            Fase = 1
            pathToLogo = logoNaam
            ErBNaam = logoNaam
            If IO.File.Exists(pathToLogo) = False Then Return "0"

            Fase = 2
            ' The Using block disposes the loaded image, so the file is released once the width
            ' has been read.
            Using newImage As System.Drawing.Image = System.Drawing.Bitmap.FromFile(pathToLogo)
                Return (Math.Round(newImage.Width * scaleL).ToString)
            End Using

        Catch excep As System.Exception
            ErModule = "Hoofdmenu - PrintenSlipsGeneral - GetBreedteImage"
            ErPres()
            Return ("0")
        End Try

    End Function

End Module
