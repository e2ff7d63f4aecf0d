' Prints one-page reports through the PrinterCE library: a header band with the customer photo, a
' logo and the customer name, four boxes that each hold a graph image for a score category, a box
' of distributor and customer details, and a box of blank rule lines. printReport draws a single
' page from the profile, customer and distributor data that is already loaded. printReports takes
' a comma-separated list of profile IDs, loads each profile in turn and draws one page per ID into
' a single print job. Both methods use three private helpers: LowestScoreImagePath builds graph
' file paths inside the profile's folder, FindPrimaryConcern picks the category with the lowest
' final score, and getMarketDesc reads a market description from a SQL Server CE database. Once
' the printer object is created, it is set up, drawn on, ended with EndDoc and shut down inside
' one Try block, so ShutDown runs whether drawing succeeds or fails.
Imports FieldSoftware.PrinterCE_NetCF

Module calderoReportModule
    ''' <summary>
    ''' Has no instance state. Each value on the page is read from classProfile, classCustomer and
    ''' classDistributor members at the moment of the call, so those must hold the wanted records
    ''' before either print method runs.
    ''' </summary>
    Public Class calderoReport

        ''' <summary>
        ''' Passed to the PrinterCE constructor in both print methods, so each print job is created
        ''' with this same key.
        ''' </summary>
        Private Const LICENSE_KEY As String = "YOUR_PRINTERCE_LICENSE_KEY"

        ''' <summary>
        ''' Builds one page from the records loaded right now. All data is gathered first, and only
        ''' then is the printer created, configured and drawn on in a fixed order. A failure while
        ''' gathering data, such as an exception from the database lookup, happens before any
        ''' printer object exists.
        ''' </summary>
        Public Shared Sub printReport()

            Dim calderoReportPrinter As PrinterCE
            ' The same palette is declared again in printReports. A colour changed here must also
            ' be changed there, or the two methods will print different-looking pages for the same
            ' data.
            Dim BackgroundColor As Color = System.Drawing.Color.White
            Dim LabelBackground As Color = System.Drawing.Color.LightBlue
            Dim LabelForeground As Color = System.Drawing.Color.RoyalBlue
            Dim AppName As Color = System.Drawing.Color.DimGray
            Dim ResultName As Color = System.Drawing.Color.IndianRed
            Dim lineColor As Color = System.Drawing.Color.Blue

            'init var
            calderoReportPrinter = Nothing

            ' Everything that can fail is inside this Try, including the data reads. Because of
            ' that, the Finally block below is the single place where the printer is released.
            Try
                ' The photo sits in a folder named only by the customer ID, one level above the
                ' per-profile folder that LowestScoreImagePath uses for the graph images.
                Dim VisionBoxFolder As String = General.DataFilePath + "\" + classCustomer.ID.ToString
                Dim PhotoPath As String = VisionBoxFolder & "\Photo.bmp"
                Dim CustomerName As String = classCustomer.Name
                Dim CustomerNumber As String
                Dim DistributorName As String
                Dim DistributorNumber As String
                Dim DistributorGWP As String
                Dim DistributorEmail As String
                Dim DistributorPhone As String
                Dim CustomerCaptureID As String
                Dim CustomerPhone As String
                Dim CustomerEmail As String
                Dim CustomerFirst As String
                Dim CustomerLast As String
                Dim CustomerAddress As String
                Dim CustomerCity As String
                Dim CustomerState As String
                Dim CustomerZip As String
                ' Calls ToString directly on the loaded score. This needs classProfile to be
                ' loaded before printReport is called.
                Dim TotalScore As String = classProfile.scoreTotal.ToString
                Dim MarketDesc As String

                ' The graph paths are computed from the current classProfile values before
                ' anything is drawn. The files are only checked for existence later, when each box
                ' is drawn.
                Dim scoreDiscImage As String = LowestScoreImagePath("Discoloration")
                Dim scoreWLImage As String = LowestScoreImagePath("LW")
                Dim scoreTextureImage As String = LowestScoreImagePath("Texture")
                Dim scoreTextureBWImage As String = LowestScoreImagePath("TextureSrc")
                Dim scorePoresImage As String = LowestScoreImagePath("Pores")

                Dim scoreDisc As Integer
                Dim scoreWL As Integer
                Dim scoreTexture As Integer
                Dim scorePores As Integer

                Dim RecommendedSystem As String
                Dim PrimaryConcern As String
                Dim Wearmakeup As String
                Dim useADP As String
                Dim SampleTaken As String
                Dim faceSide As String
                Dim profileDate As String
                Dim ProfileID As String

                ' These are the per-category final scores. FindPrimaryConcern compares the same
                ' four values independently of these locals.
                scoreDisc = classProfile.scoreFinalDiscoloration
                scoreWL = classProfile.scoreFinalWrinkles
                scoreTexture = classProfile.scoreFinalTexture
                scorePores = classProfile.scoreFinalPores

                DistributorName = classDistributor.Name
                DistributorNumber = classDistributor.DistributorID
                ' Each Display flag equal to "N" blanks its field. Any other value, including an
                ' empty one, keeps the field, so the label row is still printed with a blank value
                ' beside it.
                If classDistributor.DisplayID = "N" Then DistributorNumber = ""
                DistributorGWP = classDistributor.GWP
                If classDistributor.DisplayGWP = "N" Then DistributorGWP = ""
                DistributorEmail = classDistributor.Email
                ' An email of just "@" is treated as no email and blanked. The display flag below
                ' can also blank a real address.
                If DistributorEmail = "@" Then DistributorEmail = ""
                If classDistributor.DisplayEmail = "N" Then DistributorEmail = ""
                DistributorPhone = classDistributor.Phone
                If classDistributor.DisplayPhone = "N" Then DistributorPhone = ""
                CustomerCaptureID = classCustomer.DistributorID
                CustomerPhone = classCustomer.Phone
                CustomerEmail = classCustomer.Email
                ' Picks the category with the lowest final score. See FindPrimaryConcern for how
                ' ties are decided.
                PrimaryConcern = FindPrimaryConcern()
                RecommendedSystem = classProfile.GetSystemName(classProfile.RecommendedSystem)

                useADP = classProfile.ADPOrder
                ' "Y" and "N" are replaced by the strings CoreDB.GetLanguage returns for 0139 and
                ' 0140. Any other value, such as an empty string, is left exactly as stored.
                If useADP = "Y" Then
                    useADP = CoreDB.GetLanguage("0139")
                End If
                If useADP = "N" Then
                    useADP = CoreDB.GetLanguage("0140")
                End If

                Wearmakeup = classProfile.WearMakeUp
                If Wearmakeup = "Y" Then
                    Wearmakeup = CoreDB.GetLanguage("0139")
                End If
                If Wearmakeup = "N" Then
                    Wearmakeup = CoreDB.GetLanguage("0140")
                End If
                ' FaceSide "L" and "R" are mapped through GetLanguage codes 0141 and 0142. Other
                ' values pass through unchanged.
                SampleTaken = classCustomer.FaceSide
                If SampleTaken = "L" Then
                    SampleTaken = CoreDB.GetLanguage("0141")
                End If
                If SampleTaken = "R" Then
                    SampleTaken = CoreDB.GetLanguage("0142")
                End If
                ' Despite its name, this holds the profile's creation date and time as text. It is
                ' what gets printed in the details row at y 629.
                ProfileID = classProfile.CreateDateTime.ToString
                ' Opens and closes its own database connection. It finishes before the printer
                ' object is created, so a database failure never leaves a printer to shut down.
                MarketDesc = getMarketDesc(classDistributor.MarketID, classDistributor.LanguageID)

                ' Instantiate the class
                calderoReportPrinter = New PrinterCE(LICENSE_KEY)

                'Select the printer
                calderoReportPrinter.SelectPrinter(True)
                ' ScaleMode is set to points, so every coordinate, size and margin below is
                ' measured in points.
                calderoReportPrinter.PrOrientation = PrinterCE_Base.ORIENTATION.ORIENT_PORTRAIT
                calderoReportPrinter.ScaleMode = PrinterCE_Base.MEASUREMENT_UNITS.SCALE_POINTS
                calderoReportPrinter.DrawWidth = 1
                ' These 60/10/60/5 margins apply to the single page. printReports sets the same
                ' values once, then replaces them with 25/5/25/5 for each page.
                calderoReportPrinter.PrLeftMargin = 60
                calderoReportPrinter.PrTopMargin = 10
                calderoReportPrinter.PrRightMargin = 60
                calderoReportPrinter.PrBottomMargin = 5

                Dim PhotoWidth As Double = calderoReportPrinter.ConvertCoord(240, PrinterCE_Base.MEASUREMENT_UNITS.SCALE_PIXELS, PrinterCE_Base.MEASUREMENT_UNITS.SCALE_POINTS)
                Dim PhotoHeight As Double = calderoReportPrinter.ConvertCoord(180, PrinterCE_Base.MEASUREMENT_UNITS.SCALE_PIXELS, PrinterCE_Base.MEASUREMENT_UNITS.SCALE_POINTS)

                calderoReportPrinter.FillColor = LabelBackground
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                ' DrawRect takes two corners (left, top, right, bottom), and the fill is taken
                ' from FillColor and FillStyle as set just before the call. This call draws the
                ' light blue header band, 489 points wide and 100 tall.
                calderoReportPrinter.DrawRect(0, 0, 489, 100, lineColor)

                calderoReportPrinter.FillColor = BackgroundColor
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                calderoReportPrinter.DrawRect(5, 5, 125, 95, lineColor)
                ' DrawPicture takes a position plus a width and height rather than two corners.
                ' Here 6 + 118 = 124 and 6 + 88 = 94, which keeps the photo just inside the white
                ' box from (5,5) to (125,95).
                calderoReportPrinter.DrawPicture(PhotoPath, 6, 6, 118, 88, True)

                calderoReportPrinter.FillColor = BackgroundColor
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                calderoReportPrinter.DrawRect(130, 5, 484, 95, lineColor)
                ' The logo spans x 131 to 131 + 351 = 482 and y 6 to 47. That fits inside the box
                ' ending at x 484 and leaves room below it for the customer name.
                calderoReportPrinter.DrawPicture(General.SystemPicturePath & "\logo.bmp", 131, 6, 351, 41, True)

                ' Font, colour and justification persist on the printer object. Each section sets
                ' them again before drawing text, so a section's look does not depend on the
                ' section drawn before it.
                calderoReportPrinter.FontSize = -18
                calderoReportPrinter.FontBold = True
                calderoReportPrinter.ForeColor = AppName
                calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                ' Drawn at (150, 60), below the logo, which ends near y 47. With left/top
                ' justification, the point given is the text's top-left corner.
                calderoReportPrinter.DrawText(CustomerName, 150, 60)

                'This draws the upper left results label and picture
                calderoReportPrinter.FillColor = BackgroundColor
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                ' The white box must be drawn before the label bar. Drawing it afterwards would
                ' paint over the bar's light blue fill.
                calderoReportPrinter.DrawRect(0, 105, 242, 307, lineColor)
                calderoReportPrinter.FillColor = LabelBackground
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                ' The label bar is 20 points tall (105 to 125), and the graph image starts at y
                ' 126, just below it.
                calderoReportPrinter.DrawRect(0, 105, 242, 125, lineColor)
                calderoReportPrinter.FontSize = -13
                calderoReportPrinter.FontBold = True
                calderoReportPrinter.ForeColor = LabelForeground
                ' The label text is placed 5 points in from the box edge and 2 points below the
                ' bar top.
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0147"), 5, 107)
                calderoReportPrinter.FillColor = BackgroundColor
                ' A missing graph file leaves the box empty instead of calling DrawPicture. The
                ' photo and logo above are drawn without such a check.
                If IO.File.Exists(scoreTextureImage) Then
                    ' The 240 by 180 picture at (1, 126) covers x 1 to 241 and y 126 to 306. That
                    ' sits inside the box from (0, 105) to (242, 307).
                    calderoReportPrinter.DrawPicture(scoreTextureImage, 1, 126, 240, 180, False)
                End If

                'This draws the upper right results label and picture
                calderoReportPrinter.FillColor = BackgroundColor
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                ' The right column starts at x 247, which leaves a 5-point gutter after the left
                ' column's edge at 242. It ends at 489, the same right edge as the header.
                calderoReportPrinter.DrawRect(247, 105, 489, 307, lineColor)
                calderoReportPrinter.FillColor = LabelBackground
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                calderoReportPrinter.DrawRect(247, 105, 489, 125, lineColor)
                calderoReportPrinter.FontSize = -13
                calderoReportPrinter.FontBold = True
                calderoReportPrinter.ForeColor = LabelForeground
                calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0145"), 252, 107)
                calderoReportPrinter.FillColor = BackgroundColor
                If IO.File.Exists(scoreDiscImage) Then
                    calderoReportPrinter.DrawPicture(scoreDiscImage, 248, 126, 240, 180, False)
                End If

                'This draws the middle left results label and picture
                calderoReportPrinter.FillColor = BackgroundColor
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                ' The second row starts at 312, which is 5 points below the first row's bottom at
                ' 307. It has the same 202-point height as the first row.
                calderoReportPrinter.DrawRect(0, 312, 242, 514, lineColor)
                calderoReportPrinter.FillColor = LabelBackground
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                calderoReportPrinter.DrawRect(0, 312, 242, 332, lineColor)
                calderoReportPrinter.FontSize = -13
                calderoReportPrinter.FontBold = True
                calderoReportPrinter.ForeColor = LabelForeground
                calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0146"), 5, 314)
                calderoReportPrinter.FillColor = BackgroundColor
                If IO.File.Exists(scoreWLImage) Then
                    calderoReportPrinter.DrawPicture(scoreWLImage, 1, 333, 240, 180, False)
                End If

                'This draws the middle right results label and picture
                calderoReportPrinter.FillColor = BackgroundColor
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                calderoReportPrinter.DrawRect(247, 312, 489, 514, lineColor)
                calderoReportPrinter.FillColor = LabelBackground
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                calderoReportPrinter.DrawRect(247, 312, 489, 332, lineColor)
                calderoReportPrinter.FontSize = -13
                calderoReportPrinter.FontBold = True
                calderoReportPrinter.ForeColor = LabelForeground
                calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0148"), 252, 314)
                calderoReportPrinter.FillColor = BackgroundColor
                If IO.File.Exists(scorePoresImage) Then
                    calderoReportPrinter.DrawPicture(scorePoresImage, 248, 333, 240, 180, False)
                End If

                'This draws the distributor and customer information
                calderoReportPrinter.FillColor = BackgroundColor
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                ' The bottom row runs from 519 to 734 and is taller than the image rows. It has to
                ' hold ten text lines below its label bar.
                calderoReportPrinter.DrawRect(0, 519, 242, 734, lineColor)
                calderoReportPrinter.FillColor = LabelBackground
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                calderoReportPrinter.DrawRect(0, 519, 242, 539, lineColor)
                calderoReportPrinter.FontSize = -13
                calderoReportPrinter.FontBold = True
                calderoReportPrinter.ForeColor = LabelForeground
                calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0151"), 5, 521)
                calderoReportPrinter.FillColor = BackgroundColor
                calderoReportPrinter.FontSize = -11
                calderoReportPrinter.FontBold = True
                calderoReportPrinter.ForeColor = LabelForeground
                ' The labels are right-justified so they end at x 95. The values drawn later are
                ' left-justified from x 100, which gives a 5-point gap between each label and its
                ' value.
                calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_RIGHT
                calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP

                ' The rows are 17 points apart: 544, 561, 578, 595, 612 and 629 for the
                ' distributor block.
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0152"), 95, 544)
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0153"), 95, 561)
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0154"), 95, 578)
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0155"), 95, 595)
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0156"), 95, 612)
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0165"), 95, 629)
                ' The step from 629 to 663 skips the row at 646, which leaves one blank line
                ' between the distributor block and the customer block.
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0025"), 95, 663)
                ' The label codes 0155 and 0156 repeat here. They sit beside the customer's email
                ' and phone, just as they sit beside the distributor's email and phone at y 595
                ' and 612.
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0155"), 95, 680)
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0156"), 95, 697)
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0134"), 95, 714)

                calderoReportPrinter.FontSize = -11
                calderoReportPrinter.FontBold = False
                calderoReportPrinter.ForeColor = LabelForeground
                calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP

                ' A value blanked earlier by a display flag is drawn as an empty string, so its
                ' label stays with nothing after it.
                calderoReportPrinter.DrawText(DistributorName, 100, 544)
                calderoReportPrinter.DrawText(DistributorNumber, 100, 561)
                calderoReportPrinter.DrawText(DistributorGWP, 100, 578)
                calderoReportPrinter.DrawText(DistributorEmail, 100, 595)
                calderoReportPrinter.DrawText(DistributorPhone, 100, 612)
                calderoReportPrinter.DrawText(ProfileID, 100, 629)
                calderoReportPrinter.DrawText(CustomerName, 100, 663)
                calderoReportPrinter.DrawText(CustomerEmail, 100, 680)
                calderoReportPrinter.DrawText(CustomerPhone, 100, 697)
                ' The market description is printed in the last row. If no market row matched the
                ' lookup, this is the value getMarketDesc returned.
                calderoReportPrinter.DrawText(MarketDesc, 100, 714)


                'This draws the lower right label and rule lines
                calderoReportPrinter.FillColor = BackgroundColor
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                calderoReportPrinter.DrawRect(247, 519, 489, 734, lineColor)
                calderoReportPrinter.FillColor = LabelBackground
                calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                calderoReportPrinter.DrawRect(247, 519, 489, 539, lineColor)
                calderoReportPrinter.FontSize = -13
                calderoReportPrinter.FontBold = True
                calderoReportPrinter.ForeColor = LabelForeground
                calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                ' The lower-right box holds only its label and the rule lines below it, with no
                ' data.
                calderoReportPrinter.DrawText(CoreDB.GetLanguage("0150"), 252, 521)
                calderoReportPrinter.FillColor = BackgroundColor
                ' Rule Line Horizontal
                calderoReportPrinter.DrawLine(248, 561, 488, 561, Color.DarkGray)
                ' There are nine grey lines, 20 points apart from y 561 to 721. They run from x
                ' 248 to 488, one point inside each side of the box at 247 to 489.
                calderoReportPrinter.DrawLine(248, 581, 488, 581, Color.DarkGray)
                calderoReportPrinter.DrawLine(248, 601, 488, 601, Color.DarkGray)
                calderoReportPrinter.DrawLine(248, 621, 488, 621, Color.DarkGray)
                calderoReportPrinter.DrawLine(248, 641, 488, 641, Color.DarkGray)
                calderoReportPrinter.DrawLine(248, 661, 488, 661, Color.DarkGray)
                calderoReportPrinter.DrawLine(248, 681, 488, 681, Color.DarkGray)
                calderoReportPrinter.DrawLine(248, 701, 488, 701, Color.DarkGray)
                calderoReportPrinter.DrawLine(248, 721, 488, 721, Color.DarkGray)
                ' Reached only if every drawing call succeeded. An exception skips it, and the
                ' page is never ended.
                calderoReportPrinter.EndDoc()

            Catch ex As PrinterCEException
                ' A PrinterCEException is handled here and not rethrown, so the caller gets no
                ' sign that printing failed. Any other exception type still reaches the caller
                ' after Finally runs.
                If calderoReportPrinter Is Nothing = False Then calderoReportPrinter.ShutDown()
                ' Setting the variable to Nothing stops the Finally block from calling ShutDown a
                ' second time on the same object.
                calderoReportPrinter = Nothing
            Finally
                ' Now we don't need the class anymore. Shut it down.
                If calderoReportPrinter Is Nothing = False Then calderoReportPrinter.ShutDown()
                ' On success this is the only shutdown. After a caught PrinterCEException the
                ' variable is already Nothing, so this block does nothing.
                calderoReportPrinter = Nothing
            End Try

        End Sub


        ''' <summary>
        ''' Prints one page per profile ID into a single print job. Unlike printReport, the printer
        ''' is created first and the data is read inside the loop, after each profile is loaded. An
        ''' error part way through the list stops the remaining pages, and EndDoc is skipped.
        ''' </summary>
        Public Shared Sub printReports(ByVal IDString As String)

            Dim BackgroundColor As Color = System.Drawing.Color.White
            Dim LabelBackground As Color = System.Drawing.Color.LightBlue
            Dim LabelForeground As Color = System.Drawing.Color.RoyalBlue
            Dim AppName As Color = System.Drawing.Color.DimGray
            Dim ResultName As Color = System.Drawing.Color.IndianRed
            Dim lineColor As Color = System.Drawing.Color.Blue

            Dim calderoReportPrinter As PrinterCE
            'init var
            calderoReportPrinter = Nothing

            ' This holds the raw text pieces of IDString, each converted to a profile ID one at a
            ' time inside the loop.
            Dim IDs() As String
            Dim i As Integer
            Dim ProfileID As Integer

            Dim PhotoPath As String
            Dim CustomerName As String
            Dim CustomerNumber As String
            Dim DistributorName As String
            Dim DistributorNumber As String
            Dim DistributorGWP As String
            Dim DistributorEmail As String
            Dim DistributorPhone As String
            Dim CustomerCaptureID As String
            Dim CustomerPhone As String
            Dim CustomerEmail As String
            Dim CustomerFirst As String
            Dim CustomerLast As String
            Dim CustomerAddress As String
            Dim CustomerCity As String
            Dim CustomerState As String
            Dim CustomerZip As String
            Dim TotalScore As String
            Dim MarketDesc As String
            Dim iScore_SkinType As Integer

            Dim scoreDiscImage As String
            Dim scoreWLImage As String
            Dim scoreTextureImage As String
            Dim scoreTextureBWImage As String
            Dim scorePoresImage As String

            Dim scoreDisc As Integer
            Dim scoreWL As Integer
            Dim scoreTexture As Integer
            Dim scorePores As Integer

            Dim RecommendedSystem As String
            Dim PrimaryConcern As String
            Dim Wearmakeup As String
            Dim useADP As String
            Dim SampleTaken As String
            Dim faceSide As String
            Dim profileDate As String

            ' The whole loop is inside this Try, so an exception on any page goes straight to the
            ' Catch/Finally handling, and the pages already drawn are never ended with EndDoc.
            Try
                ' Instantiate the class
                calderoReportPrinter = New PrinterCE(LICENSE_KEY)

                'Select the printer
                calderoReportPrinter.SelectPrinter(True)
                calderoReportPrinter.PrOrientation = PrinterCE_Base.ORIENTATION.ORIENT_PORTRAIT
                calderoReportPrinter.ScaleMode = PrinterCE_Base.MEASUREMENT_UNITS.SCALE_POINTS
                calderoReportPrinter.DrawWidth = 1
                calderoReportPrinter.PrLeftMargin = 60
                calderoReportPrinter.PrTopMargin = 10
                calderoReportPrinter.PrRightMargin = 60
                calderoReportPrinter.PrBottomMargin = 5

                Dim PhotoWidth As Double = calderoReportPrinter.ConvertCoord(240, PrinterCE_Base.MEASUREMENT_UNITS.SCALE_PIXELS, PrinterCE_Base.MEASUREMENT_UNITS.SCALE_POINTS)
                Dim PhotoHeight As Double = calderoReportPrinter.ConvertCoord(180, PrinterCE_Base.MEASUREMENT_UNITS.SCALE_PIXELS, PrinterCE_Base.MEASUREMENT_UNITS.SCALE_POINTS)

                ' For example, "12,15,20" splits into three pieces. An empty IDString still gives
                ' one empty piece, and a trailing comma gives an empty last piece.
                IDs = IDString.Split(","c)
                For i = 0 To IDs.Length - 1
                    ' CInt throws on an empty or non-numeric piece. That exception is not a
                    ' PrinterCEException, so it passes the Catch, runs Finally and reaches the
                    ' caller.
                    ProfileID = CInt(IDs(i))
                    ' The profile must be loaded before any value below is read. Every read that
                    ' follows uses the class state as it stands after this call.
                    classProfile.LoadProfile(ProfileID)

                    ' no new page before the first one
                    If i <> 0 Then
                        ' Pages are separated only between profiles. For three IDs, NewPage runs
                        ' at i = 1 and i = 2, which gives three pages and no blank page at the
                        ' start.
                        calderoReportPrinter.NewPage()
                    End If

                    ' Built the same way as in printReport, from the customer ID as it stands
                    ' after the profile load.
                    PhotoPath = General.DataFilePath & "\" & classCustomer.ID.ToString & "\Photo.bmp"
                    CustomerName = classCustomer.Name
                    TotalScore = classProfile.scoreTotal.ToString

                    scoreDiscImage = LowestScoreImagePath("Discoloration")
                    scoreWLImage = LowestScoreImagePath("LW")
                    scoreTextureImage = LowestScoreImagePath("Texture")
                    scoreTextureBWImage = LowestScoreImagePath("TextureSrc")
                    scorePoresImage = LowestScoreImagePath("Pores")

                    scoreDisc = classProfile.scoreFinalDiscoloration
                    scoreWL = classProfile.scoreFinalWrinkles
                    scoreTexture = classProfile.scoreFinalTexture
                    scorePores = classProfile.scoreFinalPores

                    DistributorName = classDistributor.Name
                    DistributorNumber = classDistributor.DistributorID
                    If classDistributor.DisplayID = "N" Then DistributorNumber = ""
                    DistributorGWP = classDistributor.GWP
                    If classDistributor.DisplayGWP = "N" Then DistributorGWP = ""
                    DistributorEmail = classDistributor.Email
                    If DistributorEmail = "@" Then DistributorEmail = ""
                    If classDistributor.DisplayEmail = "N" Then DistributorEmail = ""
                    DistributorPhone = classDistributor.Phone
                    If classDistributor.DisplayPhone = "N" Then DistributorPhone = ""
                    CustomerCaptureID = classCustomer.DistributorID
                    CustomerPhone = classCustomer.Phone
                    CustomerEmail = classCustomer.Email

                    PrimaryConcern = FindPrimaryConcern()
                    RecommendedSystem = classProfile.GetSystemName(classProfile.RecommendedSystem)

                    useADP = classProfile.ADPOrder
                    If useADP = "Y" Then
                        useADP = CoreDB.GetLanguage("0139")
                    End If
                    If useADP = "N" Then
                        useADP = CoreDB.GetLanguage("0140")
                    End If
                    Wearmakeup = classProfile.WearMakeUp
                    If Wearmakeup = "Y" Then
                        Wearmakeup = CoreDB.GetLanguage("0139")
                    End If
                    If Wearmakeup = "N" Then
                        Wearmakeup = CoreDB.GetLanguage("0140")
                    End If
                    SampleTaken = classCustomer.FaceSide
                    If SampleTaken = "L" Then
                        SampleTaken = CoreDB.GetLanguage("0141")
                    End If
                    If SampleTaken = "R" Then
                        SampleTaken = CoreDB.GetLanguage("0142")
                    End If
                    ' This is the same creation-date text that printReport stores in its ProfileID
                    ' local. Here it goes into profileDate, because ProfileID is the Integer loop
                    ' key.
                    profileDate = classProfile.CreateDateTime.ToString
                    MarketDesc = getMarketDesc(classDistributor.MarketID, classDistributor.LanguageID)

                    ' These settings are assigned again on every page. The 25/5/25/5 margins here
                    ' replace the 60/10/60/5 values set once before the loop.
                    calderoReportPrinter.PrOrientation = PrinterCE_Base.ORIENTATION.ORIENT_PORTRAIT
                    calderoReportPrinter.ScaleMode = PrinterCE_Base.MEASUREMENT_UNITS.SCALE_POINTS
                    calderoReportPrinter.DrawWidth = 1
                    calderoReportPrinter.PrLeftMargin = 25
                    calderoReportPrinter.PrTopMargin = 5
                    calderoReportPrinter.PrRightMargin = 25
                    calderoReportPrinter.PrBottomMargin = 5

                    calderoReportPrinter.FillColor = LabelBackground
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    ' From here to the rule lines, the coordinates, fonts and label codes are the
                    ' same as in printReport. A change to the page design has to be made in both
                    ' methods to keep them alike.
                    calderoReportPrinter.DrawRect(0, 0, 489, 100, lineColor)

                    calderoReportPrinter.FillColor = BackgroundColor
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(5, 5, 125, 95, lineColor)
                    calderoReportPrinter.DrawPicture(PhotoPath, 6, 6, 118, 88, True)

                    calderoReportPrinter.FillColor = BackgroundColor
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(130, 5, 484, 95, lineColor)
                    calderoReportPrinter.DrawPicture(General.SystemPicturePath & "\logo.bmp", 131, 6, 351, 41, True)

                    calderoReportPrinter.FontSize = -18
                    calderoReportPrinter.FontBold = True
                    calderoReportPrinter.ForeColor = AppName
                    calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                    calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                    calderoReportPrinter.DrawText(CustomerName, 150, 60)

                    'This draws the upper left results label and picture
                    calderoReportPrinter.FillColor = BackgroundColor
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(0, 105, 242, 307, lineColor)
                    calderoReportPrinter.FillColor = LabelBackground
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(0, 105, 242, 125, lineColor)
                    calderoReportPrinter.FontSize = -13
                    calderoReportPrinter.FontBold = True
                    calderoReportPrinter.ForeColor = LabelForeground
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0147"), 5, 107)
                    calderoReportPrinter.FillColor = BackgroundColor
                    ' The existence check is made for each profile's own file, so one page can
                    ' show a graph that another page leaves blank.
                    If IO.File.Exists(scoreTextureImage) Then
                        calderoReportPrinter.DrawPicture(scoreTextureImage, 1, 126, 240, 180, False)
                    End If

                    'This draws the upper right results label and picture
                    calderoReportPrinter.FillColor = BackgroundColor
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(247, 105, 489, 307, lineColor)
                    calderoReportPrinter.FillColor = LabelBackground
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(247, 105, 489, 125, lineColor)
                    calderoReportPrinter.FontSize = -13
                    calderoReportPrinter.FontBold = True
                    calderoReportPrinter.ForeColor = LabelForeground
                    calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                    calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0145"), 252, 107)
                    calderoReportPrinter.FillColor = BackgroundColor
                    If IO.File.Exists(scoreDiscImage) Then
                        calderoReportPrinter.DrawPicture(scoreDiscImage, 248, 126, 240, 180, False)
                    End If

                    'This draws the middle left results label and picture
                    calderoReportPrinter.FillColor = BackgroundColor
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(0, 312, 242, 514, lineColor)
                    calderoReportPrinter.FillColor = LabelBackground
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(0, 312, 242, 332, lineColor)
                    calderoReportPrinter.FontSize = -13
                    calderoReportPrinter.FontBold = True
                    calderoReportPrinter.ForeColor = LabelForeground
                    calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                    calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0146"), 5, 314)
                    calderoReportPrinter.FillColor = BackgroundColor
                    If IO.File.Exists(scoreWLImage) Then
                        calderoReportPrinter.DrawPicture(scoreWLImage, 1, 333, 240, 180, False)
                    End If

                    'This draws the middle right results label and picture
                    calderoReportPrinter.FillColor = BackgroundColor
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(247, 312, 489, 514, lineColor)
                    calderoReportPrinter.FillColor = LabelBackground
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(247, 312, 489, 332, lineColor)
                    calderoReportPrinter.FontSize = -13
                    calderoReportPrinter.FontBold = True
                    calderoReportPrinter.ForeColor = LabelForeground
                    calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                    calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0148"), 252, 314)
                    calderoReportPrinter.FillColor = BackgroundColor
                    If IO.File.Exists(scorePoresImage) Then
                        calderoReportPrinter.DrawPicture(scorePoresImage, 248, 333, 240, 180, False)
                    End If

                    'This draws the distributor and customer information
                    calderoReportPrinter.FillColor = BackgroundColor
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(0, 519, 242, 734, lineColor)
                    calderoReportPrinter.FillColor = LabelBackground
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(0, 519, 242, 539, lineColor)
                    calderoReportPrinter.FontSize = -13
                    calderoReportPrinter.FontBold = True
                    calderoReportPrinter.ForeColor = LabelForeground
                    calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                    calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0151"), 5, 521)
                    calderoReportPrinter.FillColor = BackgroundColor
                    calderoReportPrinter.FontSize = -11
                    calderoReportPrinter.FontBold = True
                    calderoReportPrinter.ForeColor = LabelForeground
                    calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_RIGHT
                    calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP

                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0152"), 95, 544)
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0153"), 95, 561)
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0154"), 95, 578)
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0155"), 95, 595)
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0156"), 95, 612)
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0165"), 95, 629)
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0025"), 95, 663)
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0155"), 95, 680)
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0156"), 95, 697)
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0134"), 95, 714)

                    calderoReportPrinter.FontSize = -11
                    calderoReportPrinter.FontBold = False
                    calderoReportPrinter.ForeColor = LabelForeground
                    calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                    calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP

                    calderoReportPrinter.DrawText(DistributorName, 100, 544)
                    calderoReportPrinter.DrawText(DistributorNumber, 100, 561)
                    calderoReportPrinter.DrawText(DistributorGWP, 100, 578)
                    calderoReportPrinter.DrawText(DistributorEmail, 100, 595)
                    calderoReportPrinter.DrawText(DistributorPhone, 100, 612)
                    ' Prints the creation date in the same row where printReport prints its
                    ' ProfileID text.
                    calderoReportPrinter.DrawText(profileDate, 100, 629)
                    calderoReportPrinter.DrawText(CustomerName, 100, 663)
                    calderoReportPrinter.DrawText(CustomerEmail, 100, 680)
                    calderoReportPrinter.DrawText(CustomerPhone, 100, 697)
                    calderoReportPrinter.DrawText(MarketDesc, 100, 714)


                    'This draws the lower right label and rule lines
                    calderoReportPrinter.FillColor = BackgroundColor
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(247, 519, 489, 734, lineColor)
                    calderoReportPrinter.FillColor = LabelBackground
                    calderoReportPrinter.FillStyle = PrinterCE.FILL_STYLE.FS_SOLID
                    calderoReportPrinter.DrawRect(247, 519, 489, 539, lineColor)
                    calderoReportPrinter.FontSize = -13
                    calderoReportPrinter.FontBold = True
                    calderoReportPrinter.ForeColor = LabelForeground
                    calderoReportPrinter.JustifyHoriz = PrinterCE_Base.JUSTIFY_HORIZ.JUST_HORIZ_LEFT
                    calderoReportPrinter.JustifyVert = PrinterCE_Base.JUSTIFY_VERT.JUST_VERT_TOP
                    calderoReportPrinter.DrawText(CoreDB.GetLanguage("0150"), 252, 521)
                    calderoReportPrinter.FillColor = BackgroundColor
                    ' Rule Line Horizontal
                    calderoReportPrinter.DrawLine(248, 561, 488, 561, Color.DarkGray)
                    calderoReportPrinter.DrawLine(248, 581, 488, 581, Color.DarkGray)
                    calderoReportPrinter.DrawLine(248, 601, 488, 601, Color.DarkGray)
                    calderoReportPrinter.DrawLine(248, 621, 488, 621, Color.DarkGray)
                    calderoReportPrinter.DrawLine(248, 641, 488, 641, Color.DarkGray)
                    calderoReportPrinter.DrawLine(248, 661, 488, 661, Color.DarkGray)
                    calderoReportPrinter.DrawLine(248, 681, 488, 681, Color.DarkGray)
                    calderoReportPrinter.DrawLine(248, 701, 488, 701, Color.DarkGray)
                    calderoReportPrinter.DrawLine(248, 721, 488, 721, Color.DarkGray)
                Next
                ' Called once after the loop, so every page goes out in one job. It is not reached
                ' if any page throws.
                calderoReportPrinter.EndDoc()

            Catch ex As PrinterCEException
                ' Same cleanup as in printReport. Shutting down and clearing the variable here
                ' makes the Finally block skip a second ShutDown.
                If calderoReportPrinter Is Nothing = False Then calderoReportPrinter.ShutDown()
                calderoReportPrinter = Nothing
            Finally
                ' Now we don't need the class anymore. Shut it down.
                If calderoReportPrinter Is Nothing = False Then calderoReportPrinter.ShutDown()
                ' Clearing the variable leaves no reference to a shut-down printer. Each call
                ' creates a new PrinterCE object.
                calderoReportPrinter = Nothing
            End Try

        End Sub

        ''' <summary>
        ''' Returns a full path to a graph bitmap inside the current profile's folder. Only
        ''' "Discoloration" chooses between files by score; the other four types map to fixed file
        ''' names.
        ''' </summary>
        Private Shared Function LowestScoreImagePath(ByVal ImageType As String) As String
            ' The path is built as DataFilePath\customerID\profileID, using the IDs held by
            ' classProfile. For example, customer 12 and profile 34 give DataFilePath\12\34.
            Dim ProfileFolder As String = General.DataFilePath & "\" & classProfile.CustomerID.ToString & "\" & classProfile.ProfileID.ToString
            Dim ScoreDiscLowest As Integer
            Dim ScoredImage As String

            ' Uses strict less-than comparisons, so on a tie the lower-numbered graph wins. For
            ' scores 40, 35, 35 the result is discGraph2.bmp; for 30, 30, 30 it is discGraph1.bmp.
            If ImageType = "Discoloration" Then
                ScoreDiscLowest = classProfile.scoreDiscoloration1
                ScoredImage = "discGraph1.bmp"
                If classProfile.scoreDiscoloration2 < ScoreDiscLowest Then
                    ScoreDiscLowest = classProfile.scoreDiscoloration2
                    ScoredImage = "discGraph2.bmp"
                End If
                If classProfile.scoreDiscoloration3 < ScoreDiscLowest Then
                    ScoreDiscLowest = classProfile.scoreDiscoloration3
                    ScoredImage = "discGraph3.bmp"
                End If
            ElseIf ImageType = "LW" Then
                ' "LW", "Texture", "TextureSrc" and "Pores" each map to one fixed file name,
                ' whatever the scores are.
                ScoredImage = "wrinkleGraph.bmp"
            ElseIf ImageType = "Texture" Then
                ScoredImage = "textureGraph.bmp"
            ElseIf ImageType = "TextureSrc" Then
                ScoredImage = "Texture.bmp"
            ElseIf ImageType = "Pores" Then
                ScoredImage = "PoresGraph.bmp"
            End If

            ' An ImageType other than the five handled leaves ScoredImage as Nothing, which
            ' concatenates as an empty string. The result is then the profile folder followed by a
            ' backslash, which File.Exists reports as not a file.
            LowestScoreImagePath = ProfileFolder & "\" & ScoredImage

        End Function

        ''' <summary>
        ''' Starts with Discoloration as the answer and replaces it only when a later score is
        ''' strictly lower. Ties therefore go to the category checked first. For example, with
        ''' discoloration 70, wrinkles 65, texture 65 and pores 80, the result is "Lines and
        ''' Wrinkles".
        ''' </summary>
        Private Shared Function FindPrimaryConcern() As String
            Dim Score As Integer = classProfile.scoreFinalDiscoloration
            Dim Concern As String = "Discoloration"
            If classProfile.scoreFinalWrinkles < Score Then
                Score = classProfile.scoreFinalWrinkles
                Concern = "Lines and Wrinkles"
            End If
            If classProfile.scoreFinalTexture < Score Then
                Score = classProfile.scoreFinalTexture
                Concern = "Texture"
            End If
            ' Pores is checked last, so it is chosen only when its score is strictly below all
            ' three of the others.
            If classProfile.scoreFinalPores < Score Then
                Score = classProfile.scoreFinalPores
                Concern = "Pores Size"
            End If
            ' Returns one of four fixed English strings rather than a GetLanguage lookup.
            Return Concern
        End Function

        ''' <summary>
        ''' Returns the description column of the market row that matches both the country and
        ''' language keys. A new connection is opened and closed on every call.
        ''' </summary>
        Private Shared Function getMarketDesc(ByVal CountryKey As String, ByVal LanguageKey As String) As String
            Dim sSQL As String
            ' The connection is built from General.System_db_location. It is created outside the
            ' Try, so the Finally block can close and dispose it even when Open fails.
            Dim dbSystemsInfo As New SqlServerCe.SqlCeConnection("Data Source=" & General.System_db_location)
            Dim cmd As SqlServerCe.SqlCeCommand = Nothing
            Dim dr As SqlServerCe.SqlCeDataReader = Nothing
            Dim Result As String

            Try
            dbSystemsInfo.Open()

            ' Build select query
            sSQL = "Select description From market where country_id = @country AND language = @language"
            ' The keys are passed as parameters, not joined into the SQL text, so their values
            ' cannot change the query.
            cmd = New SqlServerCe.SqlCeCommand(sSQL, dbSystemsInfo)
            ' Appending "" turns a Nothing key into an empty string, so the parameter always has a
            ' string value.
            cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("@country", CountryKey & ""))
            cmd.Parameters.Add(New SqlServerCe.SqlCeParameter("@language", LanguageKey & ""))

            ' Execute the query
            dr = cmd.ExecuteReader()
            ' Only the first matching row is read. If no row matches, Result is never assigned and
            ' the function returns Nothing.
            If dr.Read() Then
                Result = dr.GetString(0)
            End If
            Finally
                ' The reader, command and connection are closed once the lookup ends.
                If dr Is Nothing = False Then dr.Close()
                ' The reader is closed first, then the command is disposed, then the connection is
                ' closed and disposed. If Open or ExecuteReader failed, dr and cmd may still be
                ' Nothing, which is why they are checked.
                If cmd Is Nothing = False Then cmd.Dispose()
                dbSystemsInfo.Close()
                dbSystemsInfo.Dispose()
            End Try

            ' This assignment runs only after Finally has completed. An exception from Open,
            ' ExecuteReader or GetString passes to the caller instead.
            getMarketDesc = Result
        End Function

    End Class
End Module
