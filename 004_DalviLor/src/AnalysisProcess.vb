' Measures discoloration, line-like dark structures, small dark spots and a mid-brightness grey
' band in 24-bit BMP images by reading pixel bytes straight from the file rather than through the
' Bitmap passed in, which supplies only width and height. Each measuring function rebuilds its own
' grey map, filters and binary masks in local arrays, then reduces them to a few figures such as
' area, average depth, count and width. The scoring functions standardise those figures against
' the module-level MEAN/STDEV constants, map the result linearly onto a score range, and record
' the standardised value in a shared NORMALIZED field. They paint markers into the in-memory file
' bytes, write the bytes to the graphic path, then reopen them as a Bitmap, draw an overlay chart
' on top and save again. The Detect functions repeat the wrinkle and pore pipelines without
' drawing or scoring and return only the combined raw product.
Imports System.IO

Module AnalysisProcess

#Region "Image Content Hardcoding - REF 1"
    ''' <summary>
    ''' Discoloration scoring constants: colorEvenness standardises area times depth as z = (value -
    ''' MEANDisc) / STDEVDisc, then maps score = (1 - (z - MINdt) / (MAXdt - MINdt)) * (MAXds -
    ''' MINds) + MINds + SHIFTds. A value exactly at the mean gives z = 0, (1 - 1.76829 / 4.5391) *
    ''' 1100 - 100, about 571.475, which CInt turns into 571. A larger value lowers the score,
    ''' because the z term is subtracted from 1.
    ''' </summary>
    Public MEANDisc As Double = 8.93171
    Public STDEVDisc As Double = 5.05104
    Public MAXdt As Double = 2.77081
    Public MINdt As Double = -1.76829
    ''' <summary>
    ''' MAXds and MINds span the raw score range from -100 to 1000. colorEvenness then clamps its
    ''' result to 200..1000, so anything the formula puts below 200 is reported as 200.
    ''' </summary>
    Public MAXds As Double = 1000
    Public MINds As Double = -100
    Public SHIFTds As Double = 0
    ''' <summary>
    ''' Wrinkle constants: wrinkles sums three z-scores, for total marked length, average width and
    ''' average depth, weighted 0.3, 0.3 and 0.4. The weights add to 1, so the combined value stays
    ''' on roughly the same scale as a single z-score.
    ''' </summary>
    Public MEANLength As Double = 1386.03
    Public STDEVLength As Double = 612.26
    Public WEIGHTLength As Double = 0.3
    Public MEANWidth As Double = 61.3031
    Public STDEVWidth As Double = 7.82179
    Public WEIGHTWidth As Double = 0.3
    Public MEANDepth As Double = 12.9167
    Public STDEVDepth As Double = 3.94191
    Public WEIGHTDepth As Double = 0.4
    ''' <summary>
    ''' Wrinkle score bounds: with the combined z at 0 the score is (1 - 2.17466 / 4.96711) *
    ''' 1251.69 - 251.69, about 452. wrinkles does not clamp, so scores below MINs or above MAXs can
    ''' be returned.
    ''' </summary>
    Public MAXt As Double = 2.79245
    Public MINt As Double = -2.17466
    Public MAXs As Double = 1000
    Public MINs As Double = -251.69
    Public SHIFTs As Double = 0
    ''' <summary>
    ''' Pore constants: pores standardises the product poreCount * avgArea * avgDepth against
    ''' MEANvPores and STDEVvPores. At the mean the score is (1 - 1.50209 / 3.65281) * 1000, about
    ''' 589. MINps is 0, so a z above MAXpt yields a negative score.
    ''' </summary>
    Public MEANvPores As Double = 9189.56
    Public STDEVvPores As Double = 6117.84
    Public MAXpt As Double = 2.15072
    Public MINpt As Double = -1.50209
    Public MAXps As Double = 1000
    Public MINps As Double = 0
    Public SHIFTps As Double = 0
    ''' <summary>
    ''' These weights are declared without As, so under Option Strict Off they are Object fields
    ''' holding boxed Double values, and any arithmetic on them is late-bound.
    ''' </summary>
    Public WEIGHTimage5 = 0.4
    Public WEIGHTimage3 = 0.3
    Public WEIGHTimage2 = 0.3
    Public WEIGHTdryness5 = 0.5
    Public WEIGHTdryness3 = 0.5
    Public WEIGHTdryness2 = 0.5
    Public WEIGHTlw5 = 0.25
    Public WEIGHTlw3 = 0.25
    Public WEIGHTlw2 = 0.25
    Public WEIGHTpores5 = 0.25
    Public WEIGHTpores3 = 0.25
    Public WEIGHTpores2 = 0.25

    ''' <summary>
    ''' Grouped by suffix in the same MEAN / STDEV / MAXtt / MINtt / MAXts / MINts / SHIFTts layout
    ''' as the discoloration and wrinkle sets. They too are Object-typed fields because they are
    ''' declared without As.
    ''' </summary>
    Public MEANtexture5 = 234.58
    Public MEANtexture3 = 153.72
    Public MEANtexture2 = 163.02
    Public STDEVtexture5 = 151.216
    Public STDEVtexture3 = 151.683
    Public STDEVtexture2 = 147.733
    Public MAXtt5 = 2.15202
    Public MAXtt3 = 2.50048
    Public MAXtt2 = 2.18623
    Public MINtt5 = -1.43225
    Public MINtt3 = -1.00684
    Public MINtt2 = -1.01548
    Public MAXts5 = 1000
    Public MAXts3 = 1000
    Public MAXts2 = 1000
    Public MINts5 = -80.34
    Public MINts3 = -815.7
    Public MINts2 = -495.6
    Public SHIFTts5 = 0
    Public SHIFTts3 = 0
    Public SHIFTts2 = 0

    Public MEANtexture_lw5 = 1253425.31
    Public MEANtexture_lw3 = 661979.28
    Public MEANtexture_lw2 = 598424.78
    Public STDEVtexture_lw5 = 951108.8
    Public STDEVtexture_lw3 = 661241.24
    Public STDEVtexture_lw2 = 488441.52
    Public MAXtt_lw5 = 1.99795
    Public MAXtt_lw3 = 5.71111
    Public MAXtt_lw2 = 4.02072
    Public MINtt_lw5 = -1.2912
    Public MINtt_lw3 = -1.00111
    Public MINtt_lw2 = -1.16414
    Public MAXts_lw5 = 1000
    Public MAXts_lw3 = 1000
    Public MAXts_lw2 = 1000
    Public MINts_lw5 = -583.73
    Public MINts_lw3 = -2055.89
    Public MINts_lw2 = -664.1
    Public SHIFTts_lw5 = 0
    Public SHIFTts_lw3 = 0
    Public SHIFTts_lw2 = 0

    Public MEANtexture_pores5 = 7617.93
    Public MEANtexture_pores3 = 7558.14
    Public MEANtexture_pores2 = 7630.36
    Public STDEVtexture_pores5 = 5986.17
    Public STDEVtexture_pores3 = 7224.17
    Public STDEVtexture_pores2 = 6172.33
    Public MAXtt_pores5 = 2.1391
    Public MAXtt_pores3 = 2.13518
    Public MAXtt_pores2 = 2.68259
    Public MINtt_pores5 = -1.27259
    Public MINtt_pores3 = -1.04623
    Public MINtt_pores2 = -1.23622
    Public MAXts_pores5 = 1000
    Public MAXts_pores3 = 1000
    Public MAXts_pores2 = 1000
    Public MINts_pores5 = -136.75
    Public MINts_pores3 = -502.98
    Public MINts_pores2 = -341.51
    Public SHIFTts_pores5 = 0
    Public SHIFTts_pores3 = 0
    Public SHIFTts_pores2 = 0


    ''' <summary>
    ''' Four equal weights that sum to 1. None of the functions below reads them.
    ''' </summary>
    Public WEIGHTDisc As Double = 0.25
    Public WEIGHTPores As Double = 0.25
    Public WEIGHTWrinkles As Double = 0.25
    Public WEIGHTTexture As Double = 0.25

    ''' <summary>
    ''' colorEvenness stores area times depth here, unnormalised, in the slot chosen by its
    ''' discIndex argument (1, 2 or 3). Any other index leaves all three unchanged, and the values
    ''' carry over from one call to the next until overwritten.
    ''' </summary>
    Public discRaw_1 As Double
    Public discRaw_2 As Double
    Public discRaw_3 As Double
    ''' <summary>
    ''' Each NORMALIZED field holds the standardised value computed just before the score mapping.
    ''' It is overwritten on every call of colorEvenness, wrinkles or pores respectively, so a
    ''' caller must read it right after the matching call.
    ''' </summary>
    Public NORMALIZEDDisc As Double
    Public NORMALIZEDLinesWrinkles As Double
    Public NORMALIZEDPores As Double
    Public NORMALIZEDDrynessScore As Double
#End Region

#Region "Discoloration function"
    ''' <summary>
    ''' Finds pixels that are moderately darker than their shade-corrected surroundings, groups them
    ''' into dense patches, and scores the product of patch area percentage and average darkness.
    ''' Pixels come from the bytes at ImageFilepath, and srcImg only fixes the width and height, so
    ''' the two must describe the same image. The marked image plus overlay goes to GraphicFilepath.
    ''' The return value is clamped to 200..1000, or is 0 when the file read returns no bytes.
    ''' </summary>
    Public Function colorEvenness(ByVal srcImg As Bitmap, ByVal ImageFilepath As String, ByVal TextFilePath As String, ByVal GraphicFilepath As String, ByVal discIndex As Integer) As Integer
        ' Distance in pixels from each pixel to the eight samples that form its local background
        ' estimate, giving a 57 x 57 sampling box.
        Const seedSearchingWindow As Integer = 28
        Dim MeanShadeCorImg(,) As Double
        Dim avgDepth As Double
        Dim avgGrey As Double
        Dim Center_drynessMask(,) As Integer
        Dim img As Bitmap
        Dim discValue As Double
        Dim histScale As Integer
        Dim Circle_drynessMask(,) As Integer
        Dim Red_Thresholds(,) As Integer
        Dim Dim_maskTemp(,) As Integer
        Dim Dim_mask(,) As Integer
        Dim bmpGraph As Bitmap
        Dim graph As Graphics
        Dim pLeft, pUp, pCenter, pDown, pRight, lapValue As Double
        Dim ReflectiveMap(,) As Double
        Dim SmoothMeanMap(,) As Double
        Dim DimGreyImage(,) As Double
        Dim D() As Integer
        Dim srcFile() As Byte
        Dim srcFileD() As Double
        Dim xTemp, xSearchingTemp, yTemp, ySearchingTemp As Integer
        Dim f0font As Font
        Dim refAreaBase As Double
        Dim pixGrey As Integer
        Dim discCount As Integer
        Dim pixLine As Integer
        Dim fs As FileStream
        Dim discPercent As Double
        Dim x, y As Integer
        Dim tempSum As Integer
        Dim discScore As Integer
        Dim targFilePath As String
        Dim textFile As String
        Dim valDiscScore As Integer
        Dim srcFilePath As String = ImageFilepath
        targFilePath = GraphicFilepath
        textFile = TextFilePath

        ' The copy is used only for its Width and Height. VB ReDim bounds are inclusive, so every
        ' map gets (W+1) x (H+1) elements, while the loops only touch indices 0..W-1 and 0..H-1.
        img = New Bitmap(srcImg)
        ReDim ReflectiveMap(img.Width, img.Height)
        ReDim Center_drynessMask(img.Width, img.Height)
        ReDim DimGreyImage(img.Width, img.Height)
        ReDim Circle_drynessMask(img.Width, img.Height)
        ReDim Dim_mask(img.Width, img.Height)
        ReDim SmoothMeanMap(img.Width, img.Height)
        ReDim MeanShadeCorImg(img.Width, img.Height)
        ReDim Red_Thresholds(img.Width, img.Height)
        ReDim Dim_maskTemp(img.Width, img.Height)

        Dim fTarg As FileStream
        Dim discStatement As String
        Dim sumArea As Double
        Dim sumColOutline As Double
        ' refAreaBase becomes 92.5% of the image mean grey. It is the upper darkness bound for
        ' candidate pixels and the reference for the depth measure.
        Dim smoothing As Double = 0.075
        sumColOutline = 0
        pixGrey = 0
        sumArea = 0
        ' A 257-slot histogram of shade-corrected grey. Bins 0..255 are filled, and the chart
        ' later reads bins 49..201.
        ReDim D(256)

        '####Open the Source File####
        fs = New FileStream(srcFilePath, FileMode.Open, FileAccess.Read)
        ' The byte arrays get fs.Length + 1 elements, so the extra last slot stays 0. That lets
        ' the conversion loop run to fs.Length inclusive without going out of range.
        ReDim srcFile(CInt(fs.Length))
        ReDim srcFileD(CInt(fs.Length))

        ' Only a zero-byte read is treated as an error. The MsgBox is shown and Exit Function
        ' returns the Integer default of 0.
        If fs.Read(srcFile, 0, Convert.ToInt32(fs.Length)) = 0 Then
            MsgBox("Cannot find file", , "Error encountered!") : Exit Function
        End If

        Dim ix_sub01, ix, ix_plus01, iy_sub01, iy, iy_plus01 As Integer
        Dim i As Integer
        Dim sumDiffGrey As Double
        Dim R1110, R1100, R1111, R1101, case1110, case1100, case1111, case1101 As Double
        Dim mintFactor As Double
        Dim pixDilate As Integer
        Dim tempShadeCor As Double
        Dim pixVal As Integer
        Dim ix_sub02, ix_plus02, iy_sub02, iy_plus02 As Integer
        Dim colorDiff As Double
        Dim xStart, xEnd, yStart, yEnd As Integer
        Dim wx, wy As Integer
        Dim histX, histY1, histY2 As Integer

        'File pixel read
        For i = 0 To CInt(fs.Length)
            ' A Double copy of every file byte, so the grey arithmetic below needs no casts.
            srcFileD(i) = Convert.ToDouble(srcFile(i))
        Next

        'GreyScale the image: Grey = (R+G+B)/3 and find the mean value of Grey
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ReflectiveMap(x, y) = (srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 54) + srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 55) + srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 56)) / 3
                sumArea += ReflectiveMap(x, y)
            Next
        Next

        avgGrey = sumArea / (img.Height * img.Width)
        ' For example, avgGrey 160 gives refAreaBase 0.925 * 160 = 148.
        refAreaBase = (1 - smoothing) * avgGrey

        ' The background estimate averages eight samples at the corners and edge midpoints of the
        ' box, not the pixel itself. Near the border the clamped coordinates fold several samples
        ' onto the image edge.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xTemp = x - seedSearchingWindow
                xSearchingTemp = x + seedSearchingWindow
                yTemp = y - seedSearchingWindow
                ySearchingTemp = y + seedSearchingWindow
                If xTemp < 0 Then xTemp = 0
                If yTemp < 0 Then yTemp = 0
                If xSearchingTemp > img.Width - 1 Then xSearchingTemp = img.Width - 1
                If ySearchingTemp > img.Height - 1 Then ySearchingTemp = img.Height - 1

                R1110 = ReflectiveMap(xTemp, yTemp)
                R1100 = ReflectiveMap(xTemp, ySearchingTemp)
                R1111 = ReflectiveMap(xSearchingTemp, yTemp)
                R1101 = ReflectiveMap(xSearchingTemp, ySearchingTemp)

                case1110 = ReflectiveMap(x, yTemp)
                case1100 = ReflectiveMap(x, ySearchingTemp)
                case1111 = ReflectiveMap(xTemp, y)
                case1101 = ReflectiveMap(xSearchingTemp, y)

                ' Capping each sample at 1.04 * avgGrey keeps bright highlights from lifting the
                ' background estimate. With avgGrey 160 no sample counts above 166.4.
                mintFactor = 1.04
                'If it is brighter than the rate= mintFactor*avgGrey, then saturate it
                If R1110 > mintFactor * avgGrey Then R1110 = mintFactor * avgGrey
                If R1100 > mintFactor * avgGrey Then R1100 = mintFactor * avgGrey
                If R1111 > mintFactor * avgGrey Then R1111 = mintFactor * avgGrey
                If R1101 > mintFactor * avgGrey Then R1101 = mintFactor * avgGrey
                If case1110 > mintFactor * avgGrey Then case1110 = mintFactor * avgGrey
                If case1100 > mintFactor * avgGrey Then case1100 = mintFactor * avgGrey
                If case1111 > mintFactor * avgGrey Then case1111 = mintFactor * avgGrey
                If case1101 > mintFactor * avgGrey Then case1101 = mintFactor * avgGrey

                sumDiffGrey = R1110 + R1100 + R1111 + R1101 + case1110 + case1100 + case1111 + case1101
                ' The eight capped samples are averaged, so SmoothMeanMap stays on the same 0..255
                ' scale as ReflectiveMap.
                SmoothMeanMap(x, y) = sumDiffGrey / 8
            Next
        Next

        'SHADE CORRECTION : Ic(x) = Ir(x)(Im/Ir(x))
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                tempShadeCor = (avgGrey + ReflectiveMap(x, y) - SmoothMeanMap(x, y)) * (avgGrey / SmoothMeanMap(x, y))
                MeanShadeCorImg(x, y) = tempShadeCor

                ' Convert.ToInt16 rounds to the nearest integer and throws OverflowException
                ' outside about -32768..32767. The result is then clamped to 0..255 so it always
                ' lands in a histogram bin.
                pixVal = Convert.ToInt16(tempShadeCor)
                If pixVal < 0 Then pixVal = 0
                If pixVal > 255 Then pixVal = 255

                D(pixVal) += 1

                pixDilate = CInt(tempShadeCor)
                If pixDilate > 255 Then pixDilate = 255
                If pixDilate < 0 Then pixDilate = 0
            Next
        Next

        ' The outline counter starts at 1, so the later depth average divides by the number of
        ' outline pixels plus one and never by zero. With no outline pixels, avgDepth is simply 0.
        pixLine = 1 'count of the hits for the number of outlines
        discCount = 0

        'using a greyscale threshold to blacken a region surrounding the discoloration
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                If MeanShadeCorImg(x, y) < refAreaBase And MeanShadeCorImg(x, y) > 0.84 * avgGrey Then
                    Center_drynessMask(x, y) = 1
                Else
                    Center_drynessMask(x, y) = 0
                End If
            Next
        Next

        ' Counts seeds in the 5 x 5 window around each pixel. Out-of-range coordinates are clamped
        ' to the edge, so at the border the same edge pixel can be counted several times. Six or
        ' more seeds out of 25 mark the pixel.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ix_sub02 = x - 2
                ix_sub01 = x - 1
                ix = x
                ix_plus01 = x + 1
                ix_plus02 = x + 2

                iy_sub02 = y - 2
                iy_sub01 = y - 1
                iy = y
                iy_plus01 = y + 1
                iy_plus02 = y + 2

                If ix_sub02 < 0 Then ix_sub02 = 0
                If ix_sub01 < 0 Then ix_sub01 = 0
                If ix < 0 Then ix = 0
                If ix_plus01 < 0 Then ix_plus01 = 0
                If ix_plus02 < 0 Then ix_plus02 = 0

                If iy_sub02 < 0 Then iy_sub02 = 0
                If iy_sub01 < 0 Then iy_sub01 = 0
                If iy < 0 Then iy = 0
                If iy_plus01 < 0 Then iy_plus01 = 0
                If iy_plus02 < 0 Then iy_plus02 = 0

                If ix_sub02 > img.Width - 1 Then ix_sub02 = img.Width - 1
                If ix_sub01 > img.Width - 1 Then ix_sub01 = img.Width - 1
                If ix > img.Width - 1 Then ix = img.Width - 1
                If ix_plus01 > img.Width - 1 Then ix_plus01 = img.Width - 1
                If ix_plus02 > img.Width - 1 Then ix_plus02 = img.Width - 1

                If iy_sub02 > img.Height - 1 Then iy_sub02 = img.Height - 1
                If iy_sub01 > img.Height - 1 Then iy_sub01 = img.Height - 1
                If iy > img.Height - 1 Then iy = img.Height - 1
                If iy_plus01 > img.Height - 1 Then iy_plus01 = img.Height - 1
                If iy_plus02 > img.Height - 1 Then iy_plus02 = img.Height - 1

                tempSum = 0
                tempSum = Center_drynessMask(ix_sub02, iy_sub02) + _
                          Center_drynessMask(ix_sub02, iy_sub01) + _
                          Center_drynessMask(ix_sub02, iy) + _
                          Center_drynessMask(ix_sub02, iy_plus01) + _
                          Center_drynessMask(ix_sub02, iy_plus02) + _
                          Center_drynessMask(ix_sub01, iy_sub02) + _
                          Center_drynessMask(ix_sub01, iy_sub01) + _
                          Center_drynessMask(ix_sub01, iy) + _
                          Center_drynessMask(ix_sub01, iy_plus01) + _
                          Center_drynessMask(ix_sub01, iy_plus02) + _
                          Center_drynessMask(ix, iy_sub02) + _
                          Center_drynessMask(ix, iy_sub01) + _
                          Center_drynessMask(ix, iy) + _
                          Center_drynessMask(ix, iy_plus01) + _
                          Center_drynessMask(ix, iy_plus02) + _
                          Center_drynessMask(ix_plus01, iy_sub02) + _
                          Center_drynessMask(ix_plus01, iy_sub01) + _
                          Center_drynessMask(ix_plus01, iy) + _
                          Center_drynessMask(ix_plus01, iy_plus01) + _
                          Center_drynessMask(ix_plus01, iy_plus02) + _
                          Center_drynessMask(ix_plus02, iy_sub02) + _
                          Center_drynessMask(ix_plus02, iy_sub01) + _
                          Center_drynessMask(ix_plus02, iy) + _
                          Center_drynessMask(ix_plus02, iy_plus01) + _
                          Center_drynessMask(ix_plus02, iy_plus02)

                ' Only ones are written. Every other cell keeps the zero it got from ReDim.
                If tempSum >= 6 Then
                    Circle_drynessMask(x, y) = 1
                End If
            Next
        Next

        ' A second 5 x 5 density pass over the first mask needs at least 20 of 25 set cells, which
        ' keeps only the cores of well-filled clusters.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ix_sub02 = x - 2
                ix_sub01 = x - 1
                ix = x
                ix_plus01 = x + 1
                ix_plus02 = x + 2

                iy_sub02 = y - 2
                iy_sub01 = y - 1
                iy = y
                iy_plus01 = y + 1
                iy_plus02 = y + 2

                If ix_sub02 < 0 Then ix_sub02 = 0
                If ix_sub01 < 0 Then ix_sub01 = 0
                If ix < 0 Then ix = 0
                If ix_plus01 < 0 Then ix_plus01 = 0
                If ix_plus02 < 0 Then ix_plus02 = 0

                If iy_sub02 < 0 Then iy_sub02 = 0
                If iy_sub01 < 0 Then iy_sub01 = 0
                If iy < 0 Then iy = 0
                If iy_plus01 < 0 Then iy_plus01 = 0
                If iy_plus02 < 0 Then iy_plus02 = 0

                If ix_sub02 > img.Width - 1 Then ix_sub02 = img.Width - 1
                If ix_sub01 > img.Width - 1 Then ix_sub01 = img.Width - 1
                If ix > img.Width - 1 Then ix = img.Width - 1
                If ix_plus01 > img.Width - 1 Then ix_plus01 = img.Width - 1
                If ix_plus02 > img.Width - 1 Then ix_plus02 = img.Width - 1

                If iy_sub02 > img.Height - 1 Then iy_sub02 = img.Height - 1
                If iy_sub01 > img.Height - 1 Then iy_sub01 = img.Height - 1
                If iy > img.Height - 1 Then iy = img.Height - 1
                If iy_plus01 > img.Height - 1 Then iy_plus01 = img.Height - 1
                If iy_plus02 > img.Height - 1 Then iy_plus02 = img.Height - 1

                tempSum = 0
                tempSum = Circle_drynessMask(ix_sub02, iy_sub02) + _
                          Circle_drynessMask(ix_sub02, iy_sub01) + _
                          Circle_drynessMask(ix_sub02, iy) + _
                          Circle_drynessMask(ix_sub02, iy_plus01) + _
                          Circle_drynessMask(ix_sub02, iy_plus02) + _
                          Circle_drynessMask(ix_sub01, iy_sub02) + _
                          Circle_drynessMask(ix_sub01, iy_sub01) + _
                          Circle_drynessMask(ix_sub01, iy) + _
                          Circle_drynessMask(ix_sub01, iy_plus01) + _
                          Circle_drynessMask(ix_sub01, iy_plus02) + _
                          Circle_drynessMask(ix, iy_sub02) + _
                          Circle_drynessMask(ix, iy_sub01) + _
                          Circle_drynessMask(ix, iy) + _
                          Circle_drynessMask(ix, iy_plus01) + _
                          Circle_drynessMask(ix, iy_plus02) + _
                          Circle_drynessMask(ix_plus01, iy_sub02) + _
                          Circle_drynessMask(ix_plus01, iy_sub01) + _
                          Circle_drynessMask(ix_plus01, iy) + _
                          Circle_drynessMask(ix_plus01, iy_plus01) + _
                          Circle_drynessMask(ix_plus01, iy_plus02) + _
                          Circle_drynessMask(ix_plus02, iy_sub02) + _
                          Circle_drynessMask(ix_plus02, iy_sub01) + _
                          Circle_drynessMask(ix_plus02, iy) + _
                          Circle_drynessMask(ix_plus02, iy_plus01) + _
                          Circle_drynessMask(ix_plus02, iy_plus02)

                ' Each core pixel adds its darkness below refAreaBase, plus 1, to the depth sum.
                ' With refAreaBase 148 and a corrected value of 144, colorDiff is 5.
                If tempSum >= 20 Then
                    Dim_mask(x, y) = 1
                    pixLine += 1
                    colorDiff = 1 + refAreaBase - MeanShadeCorImg(x, y)
                    sumColOutline = sumColOutline + colorDiff
                End If
            Next
        Next

        ' Keeps a core pixel only when at least 80 of the up to 289 cells in its 17 x 17 window
        ' are also core. This drops small or sparse clusters; near the border the window is
        ' smaller, so that threshold is harder to reach.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                If Dim_mask(x, y) = 1 Then
                    xStart = x - 8
                    xEnd = x + 8
                    yStart = y - 8
                    yEnd = y + 8

                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    tempSum = 0
                    For wx = xStart To xEnd
                        For wy = yStart To yEnd
                            tempSum = tempSum + Dim_mask(wx, wy)
                        Next
                    Next

                    If tempSum >= 80 Then
                        Red_Thresholds(x, y) = 1
                    End If
                End If
            Next
        Next

        ' A 5 x 5 dilation: any marked pixel within two cells sets the output. discCount counts
        ' the dilated area that becomes the reported patch area.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xStart = x - 2
                xEnd = x + 2
                yStart = y - 2
                yEnd = y + 2

                If xStart < 0 Then xStart = 0
                If yStart < 0 Then yStart = 0
                If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                tempSum = 0
                For wx = xStart To xEnd
                    For wy = yStart To yEnd
                        tempSum = tempSum + Red_Thresholds(wx, wy)
                    Next
                Next

                If tempSum >= 1 Then
                    Dim_maskTemp(x, y) = 1
                    discCount += 1
                End If
            Next
        Next

        ' Patch area is a percentage of all pixels, rounded to two decimals. For example, 15360
        ' marked pixels in a 640 x 480 image give 5.00.
        discPercent = Math.Round(100 * discCount / (img.Height * img.Width), 2)
        ' Average depth per outline pixel. The divisor includes the extra 1 that pixLine started
        ' with.
        avgDepth = Math.Abs(sumColOutline) / pixLine

        'Draw the outline of the discoloration regions into the image
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ix_sub01 = x - 1
                ix = x
                ix_plus01 = x + 1
                iy_sub01 = y - 1
                iy = y
                iy_plus01 = y + 1

                If ix_sub01 < 0 Then ix_sub01 = 0
                If iy_sub01 < 0 Then iy_sub01 = 0
                If ix_plus01 > img.Width - 1 Then ix_plus01 = img.Width - 1
                If iy_plus01 > img.Height - 1 Then iy_plus01 = img.Height - 1

                pCenter = Dim_maskTemp(ix, iy)
                pUp = Dim_maskTemp(ix, iy_sub01)
                pDown = Dim_maskTemp(ix, iy_plus01)
                pLeft = Dim_maskTemp(ix_sub01, iy)
                pRight = Dim_maskTemp(ix_plus01, iy)
                lapValue = 4 * pCenter - pLeft - pRight - pUp - pDown

                If lapValue >= 1 Then
                    srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 54) = 0
                    srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 55) = 255
                    srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 56) = 255
                End If
            Next
        Next

        ' A new 240 x 180 Bitmap starts fully transparent, so when it is later drawn over the
        ' image only the axes, curve and text cover it.
        bmpGraph = New Bitmap(240, 180)
        graph = Graphics.FromImage(bmpGraph)
        f0font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        graph.DrawLine(New Pen(Color.GreenYellow), 10, 166, 230, 166)
        graph.DrawLine(New Pen(Color.GreenYellow), 10, 1, 10, 166)
        graph.DrawString("50", f0font, New SolidBrush(Color.GreenYellow), 10, 167)
        graph.DrawString("100", f0font, New SolidBrush(Color.GreenYellow), 60, 167)
        graph.DrawString("150", f0font, New SolidBrush(Color.GreenYellow), 110, 167)
        graph.DrawString("200", f0font, New SolidBrush(Color.GreenYellow), 160, 167)

        ' Bins 50..200 are drawn 40 px left of their value, so bin 50 sits at x = 10 on the axis.
        ' Height is 165 minus count / 20, so a bin of 2000 pixels reaches y = 65.
        histScale = 20
        For histX = 50 To 200
            ' A single empty bin between two non-empty ones copies its left neighbour, so the
            ' curve does not dip to the baseline. This changes D itself.
            If D(histX) = 0 And D(histX - 1) <> 0 And D(histX + 1) <> 0 Then
                D(histX) = D(histX - 1)
            End If
            histY1 = CInt(165 - D(histX - 1) / histScale)
            histY2 = CInt(165 - D(histX) / histScale)
            graph.DrawLine(New Pen(Color.White), histX - 40, histY1, histX - 39, histY2)
        Next

        ' Marks the darkness bound on the same x mapping. refAreaBase 148 lands at x = 108, the
        ' position of bin 148.
        graph.DrawLine(New Pen(Color.GreenYellow), Convert.ToInt16(refAreaBase) - 40, 80, Convert.ToInt16(refAreaBase) - 40, 165)
        graph.DrawString("Discoloration area: " & discPercent & "%", f0font, New SolidBrush(Color.Blue), 13, 0)
        graph.DrawString("Discoloration average depth: " & Math.Round(avgDepth, 2), f0font, New SolidBrush(Color.Blue), 13, 11)
        graph.DrawString("Value of area x depth: " & Math.Round(discPercent * avgDepth, 2), f0font, New SolidBrush(Color.Blue), 13, 22)

        ' Worked case: area 5% and depth 5 give 25, so z = (25 - 8.93171) / 5.05104, about 3.18.
        ' The score is (1 - 4.949 / 4.5391) * 1100 - 100, about -199, which is later clamped to
        ' 200.
        discValue = discPercent * avgDepth
        NORMALIZEDDisc = (discValue - MEANDisc) / STDEVDisc
        discScore = CInt((1 - (NORMALIZEDDisc - MINdt) / (MAXdt - MINdt)) * (MAXds - MINds) + MINds + SHIFTds)

        'REF/"raw"
        If discIndex = 1 Then
            discRaw_1 = discPercent * avgDepth
        End If
        If discIndex = 2 Then
            discRaw_2 = discPercent * avgDepth
        End If
        If discIndex = 3 Then
            discRaw_3 = discPercent * avgDepth
        End If

        ' The clamp to 200..1000 applies to both the returned score and its label: below 400 is
        ' POOR, above 700 is GOOD, and 400..700 is AVERAGE.
        valDiscScore = discScore
        If valDiscScore < 200 Then valDiscScore = 200
        If valDiscScore > 1000 Then valDiscScore = 1000

        If valDiscScore < 400 Then
            discStatement = "POOR"
        ElseIf valDiscScore > 700 Then
            discStatement = "GOOD"
        Else
            discStatement = "AVERAGE"
        End If

        graph.DrawString("Score: " & valDiscScore, f0font, New SolidBrush(Color.Blue), 13, 33)
        graph.DrawString("Discoloration is " & discStatement, f0font, New SolidBrush(Color.Blue), 13, 44)

        ' The write length is taken from fs.Length, so the source stream must still be open here
        ' and is closed only afterwards. The target is closed before the Save below writes to the
        ' same path again.
        fTarg = New FileStream(targFilePath, FileMode.OpenOrCreate, FileAccess.Write)
        fTarg.Write(srcFile, 0, Convert.ToInt32(fs.Length))
        fs.Close()
        fTarg.Close()
        ' The graph goes over the marked copy, into the same file.
        Dim markedGraph As New Bitmap(New MemoryStream(srcFile))
        ' The marked bytes are decoded into a Bitmap through an unclosed MemoryStream, which GDI+
        ' needs to keep readable while the Bitmap is in use. The transparent chart is then drawn
        ' onto the image's top-left 240 x 180 corner.
        Graphics.FromImage(markedGraph).DrawImage(bmpGraph, 0, 0, bmpGraph.Width, bmpGraph.Height)
        ' Saving overwrites the file written just above, so the final output at GraphicFilepath is
        ' the marked image plus the chart, stored as BMP.
        markedGraph.Save(targFilePath, Imaging.ImageFormat.Bmp)

        ' Array.Clear on a two-dimensional array counts all (W+1) * (H+1) elements through Length,
        ' so each map is fully zeroed.
        Array.Clear(ReflectiveMap, 0, ReflectiveMap.Length)
        Array.Clear(Center_drynessMask, 0, Center_drynessMask.Length)
        Array.Clear(DimGreyImage, 0, DimGreyImage.Length)
        Array.Clear(Circle_drynessMask, 0, Circle_drynessMask.Length)
        Array.Clear(Dim_mask, 0, Dim_mask.Length)
        Array.Clear(SmoothMeanMap, 0, SmoothMeanMap.Length)
        Array.Clear(MeanShadeCorImg, 0, MeanShadeCorImg.Length)
        Array.Clear(Red_Thresholds, 0, Red_Thresholds.Length)
        Array.Clear(Dim_maskTemp, 0, Dim_maskTemp.Length)
        Array.Clear(D, 0, 256)

        Return valDiscScore
    End Function

#End Region

#Region "Wrinkles function"
    ''' <summary>
    ''' Finds thin dark line structures through edge detection and mask growth, thins them to
    ''' one-pixel lines, keeps the segments near line ends, and measures width and depth there. It
    ''' scores the count of measured points, average width and average depth against the wrinkle
    ''' constants. As in colorEvenness, the pixels are read from ImageFilepath and srcImg only gives
    ''' the size. The result is not clamped.
    ''' </summary>
    Public Function wrinkles(ByVal srcImg As Bitmap, ByVal ImageFilepath As String, ByVal TextFilePath As String, ByVal GraphicFilepath As String) As Integer
        Dim avgDepth, avgGrey, avgWidth As Double
        Dim hx, vy As Integer
        Dim linePixelMask(,) As Integer
        Dim img As Bitmap = New Bitmap(srcImg)
        Dim neighbourFlag As Integer
        Dim N1 As Integer = 0
        Dim cornerFlag1, cornerFlag2 As Integer
        Dim mask2(,) As Integer
        Dim thinCountA, thinCountB As Object
        Dim lineCount As Integer
        Dim maskGrow4(,), centerMask(,), endMask1(,), endMask2(,), maskGrow5(,), wrinklesMask(,), wrinklesMaskCopy(,) As Integer
        Dim graphBitmap As Bitmap
        Dim imgGraph, histGraph As Graphics
        Dim ReflectiveMap(,), meanMap(,), gausDataG(,), sobelMap(,), maxFilterMap(,) As Double
        Dim thinX As Integer
        Dim srcFile() As Byte
        Dim srcFileD() As Double
        Dim thinY As Integer
        Dim thinIter As Object
        Dim xStart, xEnd, yStart, yEnd As Integer
        Dim minThreshold, maxThreshold As Integer
        Dim penBlue, penGreen, penGreenYellow As Pen
        Dim fontWrinkles As Font
        Dim LineArrayLengthText, LineArrayAvgDepthText, WrinkleDepthStatement, LineArrayAvgWidthText As String
        Dim neighbourSum As Integer
        Dim fs As FileStream
        Dim p1, p2, p3, p4, p5, p6, p7, p8, p9 As Integer
        Dim x, y As Integer
        Dim tempSum As Integer
        Dim wrinkleScore As Integer
        Dim thinTemp(,) As Integer
        Dim targFilePath As String = GraphicFilepath
        Dim textFile As String = TextFilePath

        img = New Bitmap(srcImg)
        ReDim linePixelMask(img.Width, img.Height)
        ReDim maskGrow5(img.Width, img.Height)
        ReDim maskGrow4(img.Width, img.Height)
        ReDim wrinklesMask(img.Width, img.Height)
        ReDim wrinklesMaskCopy(img.Width, img.Height)
        ReDim centerMask(img.Width, img.Height)
        ReDim endMask1(img.Width, img.Height)
        ReDim endMask2(img.Width, img.Height)
        ReDim mask2(img.Width, img.Height)
        ReDim thinTemp(img.Width, img.Height)
        ReDim ReflectiveMap(img.Width, img.Height)
        ReDim maxFilterMap(img.Width, img.Height)
        ReDim gausDataG(img.Width, img.Height)
        ReDim meanMap(img.Width, img.Height)
        ReDim sobelMap(img.Width, img.Height)

        Dim valScore As Integer
        Dim fTarg As FileStream
        Dim maxThinIter As Integer
        Dim sumGrey, sumDepth As Double
        Dim depthSum, widthSum As Integer
        Dim sobelThreshold, darkFactor As Double
        Dim result As Integer = 0
        ' lineLength, depthSum and widthSum all start at 1, so the averages below never divide by
        ' zero. The reported length is one more than the number of measured points.
        Dim lineLength As Integer = 1
        ' HistoDepth has 258 slots because a depth d is stored at index d + 1. HistoWidth has 443
        ' slots, which the width clamp at 441 keeps within range.
        Dim HistoDepth(257) As Integer
        Dim HistoWidth(442) As Integer
        depthSum = 1
        widthSum = 1
        minThreshold = 5
        maxThreshold = 10
        ' An edge response of -20 or lower and a pixel darker than 98% of its cross mean are both
        ' needed before a pixel becomes a line candidate.
        sobelThreshold = -20
        darkFactor = 0.98

        fs = New FileStream(ImageFilepath, FileMode.Open, FileAccess.Read)
        ReDim srcFile(CInt(fs.Length))
        ReDim srcFileD(CInt(fs.Length))

        Dim histY1, histY2, i As Integer
        Dim x_sub02, x_sub01, x_0, x_plus01, x_plus02 As Integer
        Dim sortList(), maxList() As Double
        Dim y_sub02, y_sub01, y_0, y_plus01, y_plus02 As Integer
        Dim maxVal As Double
        Dim ct, cu As Integer
        Dim sumCross As Double
        Dim countCross As Integer
        Dim sobelNorm As Double = 0

        If fs.Read(srcFile, 0, Convert.ToInt32(fs.Length)) = 0 Then
            MsgBox("Cannot find file", , "Error encountered!") : Exit Function
        End If

        Dim wx, wy As Integer
        Dim nStart, nEnd, mStart, mEnd As Integer
        Dim radius As Integer
        Dim maxGrey, minGrey As Double
        Dim lineDepth, lineWidth As Integer
        Dim gc, gd As Integer

        For i = 0 To CInt(fs.Length)
            srcFileD(i) = Convert.ToDouble(srcFile(i))
        Next

        ' Unlike colorEvenness, grey here is the sum of the three channels, 0..765, not their
        ' mean. All later wrinkle thresholds are on that scale.
        sumGrey = 0
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ReflectiveMap(x, y) = srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 54) + srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 55) + srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 56)
                sumGrey += ReflectiveMap(x, y)
            Next
        Next

        avgGrey = sumGrey / (img.Width * img.Height)

        ' Collects the 3 x 3 neighbourhood into sortList. maxList(ct) becomes the largest of
        ' entries ct..8, and entry 4 is kept as the filtered value. maxVal starting at 0 is enough
        ' because grey values are never negative.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                x_sub02 = x - 2
                x_sub01 = x - 1
                x_0 = x
                x_plus01 = x + 1
                x_plus02 = x + 2
                y_sub02 = y - 2
                y_sub01 = y - 1
                y_0 = y
                y_plus01 = y + 1
                y_plus02 = y + 2

                If x_sub02 < 0 Then x_sub02 = 0
                If x_sub01 < 0 Then x_sub01 = 0
                If y_sub02 < 0 Then y_sub02 = 0
                If y_sub01 < 0 Then y_sub01 = 0
                If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                If x_plus02 > img.Width - 1 Then x_plus02 = img.Width - 1
                If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1
                If y_plus02 > img.Height - 1 Then y_plus02 = img.Height - 1

                ReDim sortList(24)
                ReDim maxList(24)
                sortList(0) = ReflectiveMap(x_sub01, y_sub01)
                sortList(1) = ReflectiveMap(x_sub01, y_0)
                sortList(2) = ReflectiveMap(x_sub01, y_plus01)
                sortList(3) = ReflectiveMap(x_0, y_sub01)
                sortList(4) = ReflectiveMap(x_0, y_0)
                sortList(5) = ReflectiveMap(x_0, y_plus01)
                sortList(6) = ReflectiveMap(x_plus01, y_sub01)
                sortList(7) = ReflectiveMap(x_plus01, y_0)
                sortList(8) = ReflectiveMap(x_plus01, y_plus01)

                For ct = 0 To 8
                    maxVal = 0
                    For cu = ct To 8
                        If sortList(cu) > maxVal Then maxVal = sortList(cu)
                    Next
                    maxList(ct) = maxVal
                Next
                maxFilterMap(x, y) = maxList(4)
            Next
        Next

        'Gaussian low pass 5*5
        For y = 0 To img.Height - 1
            ' The 25 weights add up to exactly 1, with row totals 0.05, 0.25, 0.4, 0.25 and 0.05,
            ' so smoothing keeps overall brightness unchanged.
            For x = 0 To img.Width - 1
                x_sub02 = x - 2
                x_sub01 = x - 1
                x_0 = x
                x_plus01 = x + 1
                x_plus02 = x + 2
                y_sub02 = y - 2
                y_sub01 = y - 1
                y_0 = y
                y_plus01 = y + 1
                y_plus02 = y + 2

                If x_sub02 < 0 Then x_sub02 = 0
                If x_sub01 < 0 Then x_sub01 = 0
                If y_sub02 < 0 Then y_sub02 = 0
                If y_sub01 < 0 Then y_sub01 = 0
                If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                If x_plus02 > img.Width - 1 Then x_plus02 = img.Width - 1
                If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1
                If y_plus02 > img.Height - 1 Then y_plus02 = img.Height - 1

                gausDataG(x, y) = 0.0025 * maxFilterMap(x_sub02, y_sub02) + 0.0125 * maxFilterMap(x_sub02, y_sub01) + 0.02 * maxFilterMap(x_sub02, y_0) + 0.0125 * maxFilterMap(x_sub02, y_plus01) + 0.0025 * maxFilterMap(x_sub02, y_plus02) + _
                                  0.0125 * maxFilterMap(x_sub01, y_sub02) + 0.0625 * maxFilterMap(x_sub01, y_sub01) + 0.1 * maxFilterMap(x_sub01, y_0) + 0.0625 * maxFilterMap(x_sub01, y_plus01) + 0.0125 * maxFilterMap(x_sub01, y_plus02) + _
                                  0.02 * maxFilterMap(x_0, y_sub02) + 0.1 * maxFilterMap(x_0, y_sub01) + 0.16 * maxFilterMap(x_0, y_0) + 0.1 * maxFilterMap(x_0, y_plus01) + 0.02 * maxFilterMap(x_0, y_plus02) + _
                                  0.0125 * maxFilterMap(x_plus01, y_sub02) + 0.0625 * maxFilterMap(x_plus01, y_sub01) + 0.1 * maxFilterMap(x_plus01, y_0) + 0.0625 * maxFilterMap(x_plus01, y_plus01) + 0.0125 * maxFilterMap(x_plus01, y_plus02) + _
                                  0.0025 * maxFilterMap(x_plus02, y_sub02) + 0.0125 * maxFilterMap(x_plus02, y_sub01) + 0.02 * maxFilterMap(x_plus02, y_0) + 0.0125 * maxFilterMap(x_plus02, y_plus01) + 0.0025 * maxFilterMap(x_plus02, y_plus02)
            Next
        Next

        'Mean of the horizontal and vertical line through the pixel
        For y = 0 To img.Height - 1
            ' The local reference is the mean over the horizontal and vertical lines through the
            ' pixel, each up to 41 long. The centre pixel appears in both, so an interior pixel
            ' averages 82 samples and corner (0,0) averages 42.
            For x = 0 To img.Width - 1
                xStart = x - 20
                xEnd = x + 20
                yStart = y - 20
                yEnd = y + 20
                If xStart < 0 Then xStart = 0
                If yStart < 0 Then yStart = 0
                If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                countCross = 0
                sumCross = 0
                For hx = xStart To xEnd
                    sumCross += gausDataG(hx, y)
                    countCross += 1
                Next
                For vy = yStart To yEnd
                    sumCross += gausDataG(x, vy)
                    countCross += 1
                Next
                meanMap(x, y) = sumCross / countCross
            Next
        Next

        'Vertical Sobel
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                x_sub01 = x - 1
                x_0 = x
                x_plus01 = x + 1
                y_sub01 = y - 1
                y_0 = y
                y_plus01 = y + 1
                If x_sub01 < 0 Then x_sub01 = 0
                If y_sub01 < 0 Then y_sub01 = 0
                If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1

                ' The row above minus the row below, weighted 1-2-1. A negative value means the
                ' pixel is darker above than below. For example, rows of 400 above and 420 below
                ' give 1600 - 1680 = -80.
                sobelMap(x, y) = gausDataG(x_sub01, y_sub01) + 2 * gausDataG(x_0, y_sub01) + gausDataG(x_plus01, y_sub01) - gausDataG(x_sub01, y_plus01) - 2 * gausDataG(x_0, y_plus01) - gausDataG(x_plus01, y_plus01)

                ' Rows below 20 and above Height - 20 keep the raw response. Elsewhere the
                ' response is scaled by avgGrey / local grey, so darker areas get a stronger edge
                ' value. Rows 20..29 meet both conditions, and the second one wins.
                If y < 30 Or y > img.Height - 20 Then
                    sobelNorm = sobelMap(x, y)
                End If
                If y >= 20 And y <= img.Height - 20 Then
                    sobelNorm = sobelMap(x, y) * avgGrey / gausDataG(x, y)
                End If
                ' For example, a response of -80 with avgGrey 450 and local grey 410 scales to
                ' about -87.8. It passes if the local grey is also below 0.98 * meanMap, which is
                ' 441 when meanMap is 450.
                If sobelNorm <= sobelThreshold And gausDataG(x, y) < darkFactor * meanMap(x, y) Then
                    linePixelMask(x, y) = 1
                End If
            Next
        Next

        ' Keeps a pixel when 4 or more of the 9 cells in its 3 x 3 window are candidates. This
        ' fills small gaps and removes isolated specks.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xStart = x - 1
                xEnd = x + 1
                yStart = y - 1
                yEnd = y + 1
                If xStart < 0 Then xStart = 0
                If xEnd < 0 Then xEnd = 0
                If yStart < 0 Then yStart = 0
                If yEnd < 0 Then yEnd = 0
                If xStart > img.Width - 1 Then xStart = img.Width - 1
                If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                If yStart > img.Height - 1 Then yStart = img.Height - 1
                If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                tempSum = 0
                For wy = yStart To yEnd
                    For wx = xStart To xEnd
                        tempSum += linePixelMask(wx, wy)
                    Next
                Next
                If tempSum >= 4 Then
                    maskGrow4(x, y) = 1
                End If
            Next
        Next

        ' A 5 x 5 pass needing at least 5 of 25 grown cells widens the line mask.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xStart = x - 2
                xEnd = x + 2
                yStart = y - 2
                yEnd = y + 2
                If xStart < 0 Then xStart = 0
                If yStart < 0 Then yStart = 0
                If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                tempSum = 0
                For wy = yStart To yEnd
                    For wx = xStart To xEnd
                        tempSum += maskGrow4(wx, wy)
                    Next
                Next
                If tempSum >= 5 Then
                    maskGrow5(x, y) = 1
                End If
            Next
        Next

        ' A strict 5 x 5 pass needing 22 of 25 cells keeps only solid line bodies. The same pixels
        ' seed thinTemp and the copy, so the first thinning pass starts from identical arrays.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xStart = x - 2
                xEnd = x + 2
                yStart = y - 2
                yEnd = y + 2
                If xStart < 0 Then xStart = 0
                If yStart < 0 Then yStart = 0
                If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                tempSum = 0
                For wy = yStart To yEnd
                    For wx = xStart To xEnd
                        tempSum += maskGrow5(wx, wy)
                    Next
                Next
                If tempSum >= 22 Then
                    wrinklesMask(x, y) = 1
                    thinTemp(x, y) = 1
                    wrinklesMaskCopy(x, y) = 1
                End If
            Next
        Next

        'Thin the linear structures
        maxThinIter = 8
        ' The thinning loop runs at most maxThinIter rounds of two passes each. The thinCountA /
        ' thinCountB comparison is the other exit condition.
        thinIter = 0
        thinCountA = 1
        thinCountB = 2
        Do While thinCountA <> thinCountB And thinIter < maxThinIter
            thinCountB = (thinCountA = 0)

            'Thin the first direction
            For thinX = 0 To img.Width - 1
                For thinY = 0 To img.Height - 1
                    x_sub01 = thinX - 1
                    x_plus01 = thinX + 1
                    y_sub01 = thinY - 1
                    y_plus01 = thinY + 1
                    If x_sub01 < 0 Then x_sub01 = 0
                    If y_sub01 < 0 Then y_sub01 = 0
                    If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                    If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1

                    p1 = wrinklesMask(thinX, thinY)
                    p2 = wrinklesMask(x_sub01, thinY)
                    p3 = wrinklesMask(x_sub01, y_plus01)
                    p4 = wrinklesMask(thinX, y_plus01)
                    p5 = wrinklesMask(x_plus01, y_plus01)
                    p6 = wrinklesMask(x_plus01, thinY)
                    p7 = wrinklesMask(x_plus01, y_sub01)
                    p8 = wrinklesMask(thinX, y_sub01)
                    p9 = wrinklesMask(x_sub01, y_sub01)

                    neighbourSum = p2 + p3 + p4 + p5 + p6 + p7 + p8 + p9
                    ' A pixel can be removed only if it has 2 to 6 set neighbours. One neighbour
                    ' marks a line end and 7 or more mark an interior pixel, and both are kept.
                    If neighbourSum > 1 And neighbourSum < 7 Then
                        neighbourFlag = 1
                    Else
                        neighbourFlag = 0
                    End If

                    ' Counts 0-to-1 steps around the ring p2..p9..p2. Exactly one step means the
                    ' set neighbours form one connected arc, so removing the pixel cannot split a
                    ' line.
                    N1 = 0
                    If p3 - p2 = 1 Then N1 += 1
                    If p4 - p3 = 1 Then N1 += 1
                    If p5 - p4 = 1 Then N1 += 1
                    If p6 - p5 = 1 Then N1 += 1
                    If p7 - p6 = 1 Then N1 += 1
                    If p8 - p7 = 1 Then N1 += 1
                    If p9 - p8 = 1 Then N1 += 1
                    If p2 - p9 = 1 Then N1 += 1

                    If N1 <> 1 Then
                        N1 = 0
                    Else
                        N1 = 1
                    End If

                    ' Both products must be 0 for removal in this pass: p2 * p4 * p6 and p4 * p6 *
                    ' p8. This pass removes from the lower and right side of a line.
                    cornerFlag1 = p2 * p4 * p6
                    If cornerFlag1 = 1 Then
                        cornerFlag1 = 0
                    Else
                        cornerFlag1 = 1
                    End If
                    cornerFlag2 = p4 * p6 * p8
                    If cornerFlag2 = 1 Then
                        cornerFlag2 = 0
                    Else
                        cornerFlag2 = 1
                    End If

                    ' Reads from wrinklesMask but writes into thinTemp, so removals inside this
                    ' pass do not change the neighbourhoods that later pixels in the same pass
                    ' see.
                    If neighbourFlag * N1 * cornerFlag1 * cornerFlag2 = 1 Then
                        thinTemp(thinX, thinY) = 0
                        thinCountA = thinCountA + 1
                    Else
                        thinTemp(thinX, thinY) = p1
                    End If
                Next
            Next

            'Thin the second direction
            For thinX = 0 To img.Width - 1
                For thinY = 0 To img.Height - 1
                    x_sub01 = thinX - 1
                    x_plus01 = thinX + 1
                    y_sub01 = thinY - 1
                    y_plus01 = thinY + 1
                    If x_sub01 < 0 Then x_sub01 = 0
                    If y_sub01 < 0 Then y_sub01 = 0
                    If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                    If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1

                    p1 = thinTemp(thinX, thinY)
                    p2 = thinTemp(x_sub01, thinY)
                    p3 = thinTemp(x_sub01, y_plus01)
                    p4 = thinTemp(thinX, y_plus01)
                    p5 = thinTemp(x_plus01, y_plus01)
                    p6 = thinTemp(x_plus01, thinY)
                    p7 = thinTemp(x_plus01, y_sub01)
                    p8 = thinTemp(thinX, y_sub01)
                    p9 = thinTemp(x_sub01, y_sub01)

                    neighbourSum = p2 + p3 + p4 + p5 + p6 + p7 + p8 + p9
                    If neighbourSum > 1 And neighbourSum < 7 Then
                        neighbourFlag = 1
                    Else
                        neighbourFlag = 0
                    End If

                    N1 = 0
                    If p3 - p2 = 1 Then N1 += 1
                    If p4 - p3 = 1 Then N1 += 1
                    If p5 - p4 = 1 Then N1 += 1
                    If p6 - p5 = 1 Then N1 += 1
                    If p7 - p6 = 1 Then N1 += 1
                    If p8 - p7 = 1 Then N1 += 1
                    If p9 - p8 = 1 Then N1 += 1
                    If p2 - p9 = 1 Then N1 += 1

                    If N1 <> 1 Then
                        N1 = 0
                    Else
                        N1 = 1
                    End If

                    cornerFlag1 = p2 * p4 * p8
                    If cornerFlag1 = 1 Then
                        cornerFlag1 = 0
                    Else
                        cornerFlag1 = 1
                    End If
                    cornerFlag2 = p2 * p6 * p8
                    If cornerFlag2 = 1 Then
                        cornerFlag2 = 0
                    Else
                        cornerFlag2 = 1
                    End If

                    If neighbourFlag * N1 * cornerFlag1 * cornerFlag2 = 1 Then
                        wrinklesMask(thinX, thinY) = 0
                        thinCountB = thinCountB + 1
                    Else
                        wrinklesMask(thinX, thinY) = p1
                    End If
                Next
            Next

            ' These two inversion sweeps together leave every 1 as 1 and turn any other value into
            ' 0, so the mask is strictly binary for the next round and for the measuring steps.
            For thinX = 0 To img.Width - 1
                For thinY = 0 To img.Height - 1
                    If wrinklesMask(thinX, thinY) = 1 Then
                        wrinklesMask(thinX, thinY) = 0
                    Else
                        wrinklesMask(thinX, thinY) = 255
                    End If
                Next
            Next
            For thinX = 0 To img.Width - 1
                For thinY = 0 To img.Height - 1
                    If wrinklesMask(thinX, thinY) = 255 Then
                        wrinklesMask(thinX, thinY) = 0
                    Else
                        wrinklesMask(thinX, thinY) = 1
                    End If
                Next
            Next

            thinIter = thinIter + 1
        Loop

        imgGraph = Graphics.FromImage(img)
        sumDepth = 0
        radius = 6

        ' A line pixel becomes a centre point when its 13 x 13 window (radius 6) holds at least 13
        ' line pixels, about one line crossing the window. Short fragments fail this test.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                If wrinklesMask(x, y) >= 1 Then
                    xStart = x - radius
                    xEnd = x + radius
                    yStart = y - radius
                    yEnd = y + radius
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    tempSum = 0
                    For wy = yStart To yEnd
                        For wx = xStart To xEnd
                            tempSum += wrinklesMask(wx, wy)
                        Next
                    Next
                    If tempSum >= 2 * radius + 1 Then
                        centerMask(x, y) = 1
                    End If
                End If
            Next
        Next

        ' A centre point with at most 3 centre points in its 3 x 3 window, itself included, is
        ' treated as lying near an end or an isolated stretch. All line pixels within radius 6 of
        ' it are copied into endMask1.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                If centerMask(x, y) >= 1 Then
                    xStart = x - 1
                    xEnd = x + 1
                    yStart = y - 1
                    yEnd = y + 1
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    tempSum = 0
                    For wy = yStart To yEnd
                        For wx = xStart To xEnd
                            tempSum += centerMask(wx, wy)
                        Next
                    Next
                    If tempSum <= 3 Then
                        nStart = x - radius
                        nEnd = x + radius
                        mStart = y - radius
                        mEnd = y + radius
                        If nStart < 0 Then nStart = 0
                        If mStart < 0 Then mStart = 0
                        If nEnd > img.Width - 1 Then nEnd = img.Width - 1
                        If mEnd > img.Height - 1 Then mEnd = img.Height - 1

                        For wy = mStart To mEnd
                            For wx = nStart To nEnd
                                If wrinklesMask(wx, wy) = 1 Then
                                    endMask1(wx, wy) = 1
                                End If
                            Next
                        Next
                    End If
                End If
            Next
        Next

        ' The same test is repeated from each endMask1 pixel, still counting centre points, and
        ' reaches another radius 6 along the line. The result is endMask2, where measurements are
        ' taken.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                If endMask1(x, y) >= 1 Then
                    xStart = x - 1
                    xEnd = x + 1
                    yStart = y - 1
                    yEnd = y + 1
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    tempSum = 0
                    For wy = yStart To yEnd
                        For wx = xStart To xEnd
                            tempSum += centerMask(wx, wy)
                        Next
                    Next
                    If tempSum <= 3 Then
                        nStart = x - radius
                        nEnd = x + radius
                        mStart = y - radius
                        mEnd = y + radius
                        If nStart < 0 Then nStart = 0
                        If mStart < 0 Then mStart = 0
                        If nEnd > img.Width - 1 Then nEnd = img.Width - 1
                        If mEnd > img.Height - 1 Then mEnd = img.Height - 1

                        For wy = mStart To mEnd
                            For wx = nStart To nEnd
                                If wrinklesMask(wx, wy) = 1 Then
                                    endMask2(wx, wy) = 1
                                End If
                            Next
                        Next
                    End If
                End If
            Next
        Next

        'Measure width and depth along the lines
        lineCount = 0
        ' The loops skip the outer row and column, so the 2 x 2 marker painted below at x+1 and
        ' y+1 always stays inside the pixel data.
        For y = 1 To img.Height - 2
            For x = 1 To img.Width - 2
                If endMask2(x, y) >= 1 Then
                    ' Each measured point adds one to lineLength. The 17 x 17 window then gathers
                    ' how many raw line candidates surround the point and the darkest smoothed
                    ' grey near it.
                    lineLength += 1
                    minGrey = 100000
                    maxGrey = 0
                    lineWidth = 0
                    xStart = x - 8
                    xEnd = x + 8
                    yStart = y - 8
                    yEnd = y + 8
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    For wx = xStart To xEnd
                        For wy = yStart To yEnd
                            If linePixelMask(wx, wy) = 1 Then
                                lineWidth += 1
                            End If
                            If gausDataG(wx, wy) < minGrey Then
                                minGrey = gausDataG(wx, wy)
                            End If
                            If gausDataG(wx, wy) > maxGrey Then
                                maxGrey = gausDataG(wx, wy)
                            End If
                        Next
                    Next

                    ' Candidate count scaled by avgGrey / local mean, so the same line in a dark
                    ' area reads wider. For example, 30 candidates with avgGrey 450 and meanMap
                    ' 500 give CInt(27.0) = 27. The value is capped at 441 to fit HistoWidth.
                    lineWidth = CInt(lineWidth * avgGrey / meanMap(x, y))
                    If lineWidth > 441 Then lineWidth = 441
                    HistoWidth(lineWidth) += 1
                    widthSum += lineWidth
                    ' Depth is the drop from the cross mean to the darkest nearby grey, divided by
                    ' 5. For example, 500 - 440 = 60 gives 12, which is counted in HistoDepth(13).
                    lineDepth = CInt(Math.Abs(meanMap(x, y) - minGrey) / 5)
                    depthSum += lineDepth
                    HistoDepth(1 + lineDepth) += 1

                    ' Points narrower than 120 are painted blue, with bytes 255, 0, 0 in B, G, R
                    ' order. Widths 80..119 get a 2 x 2 block covering (x, y) to (x+1, y+1),
                    ' because file row Height-2-y is image row y+1.
                    If lineWidth < 120 Then
                        srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 54) = 255
                        srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 55) = 0
                        srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 56) = 0
                        If lineWidth >= 80 Then
                            srcFile(3 * (x + (img.Height - 2 - y) * img.Width) + 54) = 255
                            srcFile(3 * (x + (img.Height - 2 - y) * img.Width) + 55) = 0
                            srcFile(3 * (x + (img.Height - 2 - y) * img.Width) + 56) = 0
                            srcFile(3 * (x + 1 + (img.Height - 1 - y) * img.Width) + 54) = 255
                            srcFile(3 * (x + 1 + (img.Height - 1 - y) * img.Width) + 55) = 0
                            srcFile(3 * (x + 1 + (img.Height - 1 - y) * img.Width) + 56) = 0
                            srcFile(3 * (x + 1 + (img.Height - 2 - y) * img.Width) + 54) = 255
                            srcFile(3 * (x + 1 + (img.Height - 2 - y) * img.Width) + 55) = 0
                            srcFile(3 * (x + 1 + (img.Height - 2 - y) * img.Width) + 56) = 0
                        End If
                    End If
                End If
            Next
        Next

        If lineLength = 0 Then lineLength = 1
        If lineCount = 0 Then lineCount = 1

        ' Both averages divide by lineLength, which includes its starting 1, and the sums include
        ' their starting 1 as well.
        avgDepth = depthSum / lineLength
        avgWidth = widthSum / lineLength

        ' The chart bitmap has the image's size and starts transparent, so drawing it over the
        ' marked image hides only the drawn lines and text.
        graphBitmap = New Bitmap(img.Width, img.Height)
        histGraph = Graphics.FromImage(graphBitmap)
        penBlue = New Pen(Color.Blue)
        penGreen = New Pen(Color.Green)
        penGreenYellow = New Pen(Color.GreenYellow)
        histGraph.DrawLine(penGreenYellow, 2, 101, 240, 101)
        histGraph.DrawLine(penGreenYellow, 2, 2, 2, 171)
        histY1 = 170
        histGraph.DrawLine(New Pen(Color.GreenYellow), 2, 171, 240, 171)

        ' Bin gc is drawn at x = gc + 3 + sobelThreshold, which is gc - 17 with the threshold at
        ' -20, so bins below 17 fall left of the bitmap. Heights are counts divided by 6 above the
        ' baseline at y = 170.
        For gc = 0 To 255
            histY2 = CInt(170 - Math.Round(HistoDepth(gc) / 6))
            histGraph.DrawLine(New Pen(Color.FromArgb(255, gc, 255 - gc)), CInt(gc + 3 + sobelThreshold), histY1, CInt(gc + 4 + sobelThreshold), histY2)
            histY1 = histY2
        Next

        histY1 = 100
        ' The width histogram uses the same x offset and draws raw counts upward from y = 100.
        ' Only bins 0..255 are plotted, although widths up to 441 are recorded.
        For gd = 0 To 255
            histY2 = CInt(100 - Math.Round(CDec(HistoWidth(gd))))
            histGraph.DrawLine(New Pen(Color.FromArgb(gd, 255 - gd, 255)), CInt(gd + 3 + sobelThreshold), histY1, CInt(gd + 4 + sobelThreshold), histY2)
            histY1 = histY2
        Next

        fontWrinkles = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

        ' Worked case: length 2000, width 70 and depth 15 give 0.3 * 1.0028 + 0.3 * 1.1119 + 0.4 *
        ' 0.5285, about 0.846. The score is (1 - 3.0205 / 4.96711) * 1251.69 - 251.69, about 239.
        NORMALIZEDLinesWrinkles = (lineLength - MEANLength) / STDEVLength * WEIGHTLength + (avgWidth - MEANWidth) / STDEVWidth * WEIGHTWidth + (avgDepth - MEANDepth) / STDEVDepth * WEIGHTDepth
        wrinkleScore = CInt((1 - (NORMALIZEDLinesWrinkles - MINt) / (MAXt - MINt)) * (MAXs - MINs) + MINs + SHIFTs)
        valScore = wrinkleScore

        WrinkleDepthStatement = "Wrinkle is "
        ' Labels use the unclamped score: above 700 is GOOD, below 400 is POOR, and otherwise
        ' AVERAGE.
        If valScore > 700 Then
            WrinkleDepthStatement &= "GOOD"
        ElseIf valScore < 400 Then
            WrinkleDepthStatement &= "POOR"
        Else
            WrinkleDepthStatement &= "AVERAGE"
        End If

        LineArrayLengthText = "Wrinkle length: " & lineLength
        LineArrayAvgDepthText = "Average depth:  " & Math.Round(avgDepth, 2)
        LineArrayAvgWidthText = "Average width:  " & Math.Round(avgWidth, 2)

        histGraph.DrawString(LineArrayLengthText, fontWrinkles, New SolidBrush(Color.Blue), 5, 0)
        histGraph.DrawString(LineArrayAvgDepthText, fontWrinkles, New SolidBrush(Color.Blue), 5, 11)
        histGraph.DrawString(LineArrayAvgWidthText, fontWrinkles, New SolidBrush(Color.Blue), 5, 22)
        histGraph.DrawString("Score: " & valScore, fontWrinkles, New SolidBrush(Color.Blue), 5, 33)
        histGraph.DrawString(WrinkleDepthStatement, fontWrinkles, New SolidBrush(Color.Blue), 5, 44)
        histGraph.DrawString("Depth Histogram", fontWrinkles, New SolidBrush(Color.FromArgb(200, 55, 200)), 140, 150)
        histGraph.DrawString("Width Histogram", fontWrinkles, New SolidBrush(Color.FromArgb(80, 175, 255)), 140, 80)

        ' The write takes its length from the still-open source stream. The BMP re-encode and
        ' chart overlay then follow the same order as in colorEvenness.
        fTarg = New FileStream(targFilePath, FileMode.OpenOrCreate, FileAccess.Write)
        fTarg.Write(srcFile, 0, Convert.ToInt32(fs.Length))
        fs.Close()
        fTarg.Close()
        ' The graph goes over the marked copy, into the same file.
        Dim markedGraph As New Bitmap(New MemoryStream(srcFile))
        Graphics.FromImage(markedGraph).DrawImage(graphBitmap, 0, 0, graphBitmap.Width, graphBitmap.Height)
        markedGraph.Save(targFilePath, Imaging.ImageFormat.Bmp)

        Array.Clear(ReflectiveMap, 0, ReflectiveMap.Length)
        Array.Clear(gausDataG, 0, gausDataG.Length)
        Array.Clear(sobelMap, 0, sobelMap.Length)
        Array.Clear(meanMap, 0, meanMap.Length)
        Array.Clear(maxFilterMap, 0, maxFilterMap.Length)
        Array.Clear(linePixelMask, 0, linePixelMask.Length)
        Array.Clear(maskGrow5, 0, maskGrow5.Length)
        Array.Clear(maskGrow4, 0, maskGrow4.Length)
        Array.Clear(wrinklesMask, 0, wrinklesMask.Length)
        Array.Clear(wrinklesMaskCopy, 0, wrinklesMaskCopy.Length)
        Array.Clear(centerMask, 0, centerMask.Length)
        Array.Clear(endMask1, 0, endMask1.Length)
        Array.Clear(endMask2, 0, endMask2.Length)
        Array.Clear(mask2, 0, mask2.Length)
        Array.Clear(thinTemp, 0, thinTemp.Length)
        Array.Clear(HistoDepth, 0, 257)

        Return valScore
    End Function
#End Region

#Region "Pores function"
    ''' <summary>
    ''' Finds small dark spots that stand out sharply from a shade-corrected background. It keeps
    ''' one pixel per local cluster, assigns each kept spot a depth and an area, and counts spots by
    ''' size class. It scores the product of count, average area and average depth, and paints a
    ''' green disc at every accepted spot in the output copy. The result is not clamped.
    ''' </summary>
    Public Function pores(ByVal srcImg As Bitmap, ByVal ImageFilepath As String, ByVal TextFilePath As String, ByVal GraphicFilepath As String) As Integer
        Dim cxStart, cxEnd As Integer
        Dim avgGrey, avgArea, avgDepth As Double
        Dim cyStart, cyEnd As Integer
        Dim candidateCount As Integer
        Dim img, imgGrey As Bitmap
        Dim poreDivisor As Integer
        Dim DepthMap(,) As Double
        Dim bmpGraph As Bitmap
        Dim graph As Graphics
        Dim pLeft, pUp, pCenter, pDown, pRight As Double
        Dim RegionMean(,) As Double
        Dim poreHist() As Integer
        Dim RegionSum(,), ReflectiveMap(,), SmoothMeanMap(,), GreyMap(,), LapMap(,) As Double
        Dim srcFile() As Byte
        Dim srcFileD() As Double
        Dim xTemp, xSearchingTemp, yTemp, ySearchingTemp As Integer
        Dim fontOneScore As Font
        Dim regionWidth, regionHeight As Integer
        Dim searchRadius As Integer
        Dim countSmall, countMedium, countLarge, countHuge, poreCount As Integer
        Dim fs As FileStream
        Dim x, y As Integer
        Dim poreIndex As Integer
        Dim result As Integer = 0
        Dim poreX As Integer
        Dim NeighbourCount(,) As Double
        Dim poreY As Integer
        Dim circleRadius As Integer
        Dim poreScore As Integer
        Dim targFilePath, textFile As String
        Dim valPoreScore As Integer
        Dim PoreCandidates(,) As Double
        Dim srcFilePath As String = ImageFilepath
        targFilePath = GraphicFilepath
        textFile = TextFilePath

        img = New Bitmap(srcImg)
        imgGrey = New Bitmap(img.Width, img.Height)
        ReDim ReflectiveMap(img.Width, img.Height)
        ReDim GreyMap(img.Width, img.Height)
        ReDim SmoothMeanMap(img.Width, img.Height)
        ReDim LapMap(img.Width, img.Height)
        ReDim NeighbourCount(img.Width, img.Height)
        ReDim PoreCandidates(img.Width, img.Height)
        ReDim DepthMap(img.Width, img.Height)
        ReDim poreHist(15)

        Dim fTarg As FileStream
        Dim poreStatement As String
        Dim sumGrey As Double
        Dim areaSum As Integer
        Dim depthSum As Double
        ' Candidate tests: the Laplacian must reach 2.6 times the region mean divided by 27, and
        ' the pixel must be at most 89% of its background. searchRadius 16 sets the 33 x 33 window
        ' used for suppression and area counting.
        Dim factor1_threshold As Double = 2.6
        searchRadius = 16
        Dim factor2_threshold As Double = 0.89

        fs = New FileStream(srcFilePath, FileMode.Open, FileAccess.Read)
        ReDim srcFile(CInt(fs.Length))
        ReDim srcFileD(CInt(fs.Length))

        If fs.Read(srcFile, 0, Convert.ToInt32(fs.Length)) = 0 Then
            MsgBox("Cannot find file", , "Error encountered!") : Exit Function
        End If

        Dim volumeSum As Double
        Dim volumeThreshold As Integer
        Dim x_sub01, x_0, x_plus01, y_sub01, y_0, y_plus01, x_sub02, x_plus02, y_sub02, y_plus02 As Integer
        Dim i As Integer
        Dim regionX, regionY As Integer
        Dim cg, ch As Integer
        Dim sumDiffGrey As Double
        Dim R1110, R1100, R1111, R1101, case1110, case1100, case1111, case1101 As Double
        Dim mintFactor As Double
        Dim wxStart, wxEnd, wyStart, wyEnd As Integer
        Dim wx, wy As Integer
        Dim poreDepth, poreArea As Integer
        Dim poreGraph As Graphics
        Dim poreVolume As Integer
        Dim minValue As Object
        Dim cx, cy As Integer

        For i = 0 To CInt(fs.Length)
            srcFileD(i) = Convert.ToDouble(srcFile(i))
        Next

        ' Same BMP layout as above, but the flip is applied to the destination row: file row y
        ' fills map row Height-1-y. Each value is the three-channel sum, 0..765.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ReflectiveMap(x, img.Height - 1 - y) = srcFileD(3 * (x + y * img.Width) + 54) + srcFileD(3 * (x + y * img.Width) + 55) + srcFileD(3 * (x + y * img.Width) + 56)
            Next
        Next

        ' GreyMap is the 3 x 3 sum of channel sums, up to 9 * 765 = 6885. Dividing by 27 (9 pixels
        ' times 3 channels) later brings it back to a single-channel average, so a GreyMap of 3240
        ' corresponds to grey 120.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                x_sub02 = x - 2
                x_sub01 = x - 1
                x_0 = x
                x_plus01 = x + 1
                x_plus02 = x + 2
                y_sub02 = y - 2
                y_sub01 = y - 1
                y_0 = y
                y_plus01 = y + 1
                y_plus02 = y + 2

                If x_sub02 < 0 Then x_sub02 = 0
                If x_sub01 < 0 Then x_sub01 = 0
                If y_sub02 < 0 Then y_sub02 = 0
                If y_sub01 < 0 Then y_sub01 = 0
                If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                If x_plus02 > img.Width - 1 Then x_plus02 = img.Width - 1
                If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1
                If y_plus02 > img.Height - 1 Then y_plus02 = img.Height - 1

                GreyMap(x, y) = ReflectiveMap(x_sub01, y_sub01) + ReflectiveMap(x_sub01, y_0) + ReflectiveMap(x_sub01, y_plus01) + _
                                ReflectiveMap(x_0, y_sub01) + ReflectiveMap(x_0, y_0) + ReflectiveMap(x_0, y_plus01) + _
                                ReflectiveMap(x_plus01, y_sub01) + ReflectiveMap(x_plus01, y_0) + ReflectiveMap(x_plus01, y_plus01)
            Next
        Next

        'Average grey of each of the 6*4 regions
        ReDim RegionSum(5, 3)
        ' Splits the image into a 6 x 4 grid of regions so that thresholds follow slow brightness
        ' changes across the image.
        ReDim RegionMean(5, 3)
        ' CInt rounds to the nearest integer, so a width of 640 gives regions 107 wide. The last
        ' column then holds x = 535..639, and floor(639 / 107) = 5.
        regionWidth = CInt(img.Width / 6)
        regionHeight = CInt(img.Height / 4)
        sumGrey = 0
        avgGrey = 0

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ' When the rounded region size is smaller than the exact share, the floor division
                ' can reach 6 or 4. Clamping puts those extra pixels into the last column or row.
                regionX = CInt(Math.Floor(x / regionWidth))
                regionY = CInt(Math.Floor(y / regionHeight))
                If regionX > 5 Then regionX = 5
                If regionY > 3 Then regionY = 3
                RegionSum(regionX, regionY) += GreyMap(x, y)
                sumGrey += GreyMap(x, y)
            Next
        Next

        For cg = 0 To 5
            For ch = 0 To 3
                ' Each region sum is divided by the nominal regionWidth * regionHeight, whatever
                ' number of pixels actually fell into that region.
                RegionMean(cg, ch) = RegionSum(cg, ch) / (regionWidth * regionHeight)
            Next
        Next

        avgGrey = sumGrey / (img.Height * img.Width)

        ' Background is the average of eight samples 8 px away, as in colorEvenness but on the
        ' GreyMap scale and with a region-based cap.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xTemp = x - 8
                xSearchingTemp = x + 8
                yTemp = y - 8
                ySearchingTemp = y + 8
                If xTemp < 0 Then xTemp = 0
                If yTemp < 0 Then yTemp = 0
                If xSearchingTemp > img.Width - 1 Then xSearchingTemp = img.Width - 1
                If ySearchingTemp > img.Height - 1 Then ySearchingTemp = img.Height - 1

                R1110 = GreyMap(xTemp, yTemp)
                R1100 = GreyMap(xTemp, ySearchingTemp)
                R1111 = GreyMap(xSearchingTemp, yTemp)
                R1101 = GreyMap(xSearchingTemp, ySearchingTemp)
                case1110 = GreyMap(x, yTemp)
                case1100 = GreyMap(x, ySearchingTemp)
                case1111 = GreyMap(xTemp, y)
                case1101 = GreyMap(xSearchingTemp, y)

                ' Samples are capped at 102% of the region mean, or at 100% in regions brighter
                ' than 1.04 times the image average, so bright patches pull the background down
                ' less.
                mintFactor = 1.02
                regionX = CInt(Math.Floor(x / regionWidth))
                regionY = CInt(Math.Floor(y / regionHeight))
                If regionX > 5 Then regionX = 5
                If regionY > 3 Then regionY = 3
                If RegionMean(regionX, regionY) > 1.04 * avgGrey Then mintFactor = 1

                If R1110 > mintFactor * RegionMean(regionX, regionY) Then R1110 = mintFactor * RegionMean(regionX, regionY)
                If R1100 > mintFactor * RegionMean(regionX, regionY) Then R1100 = mintFactor * RegionMean(regionX, regionY)
                If R1111 > mintFactor * RegionMean(regionX, regionY) Then R1111 = mintFactor * RegionMean(regionX, regionY)
                If R1101 > mintFactor * RegionMean(regionX, regionY) Then R1101 = mintFactor * RegionMean(regionX, regionY)
                If case1110 > mintFactor * RegionMean(regionX, regionY) Then case1110 = mintFactor * RegionMean(regionX, regionY)
                If case1100 > mintFactor * RegionMean(regionX, regionY) Then case1100 = mintFactor * RegionMean(regionX, regionY)
                If case1111 > mintFactor * RegionMean(regionX, regionY) Then case1111 = mintFactor * RegionMean(regionX, regionY)
                If case1101 > mintFactor * RegionMean(regionX, regionY) Then case1101 = mintFactor * RegionMean(regionX, regionY)

                sumDiffGrey = R1110 + R1100 + R1111 + R1101 + case1110 + case1100 + case1111 + case1101
                SmoothMeanMap(x, y) = sumDiffGrey / 8
            Next
        Next

        'Laplacian, shade corrected
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                x_sub02 = x - 2
                x_0 = x
                x_plus02 = x + 2
                y_sub02 = y - 2
                y_0 = y
                y_plus02 = y + 2
                If x_sub02 < 0 Then x_sub02 = 0
                If y_sub02 < 0 Then y_sub02 = 0
                If x_plus02 > img.Width - 1 Then x_plus02 = img.Width - 1
                If y_plus02 > img.Height - 1 Then y_plus02 = img.Height - 1

                pCenter = GreyMap(x_0, y_0)
                pUp = GreyMap(x_0, y_sub02)
                pDown = GreyMap(x_0, y_plus02)
                pLeft = GreyMap(x_sub02, y_0)
                pRight = GreyMap(x_plus02, y_0)
                ' Second differences at distance 2 pick up spots about 3 to 5 px across. The
                ' absolute value is scaled by background / own grey, which strengthens the
                ' response for pixels darker than their surroundings.
                LapMap(x, y) = Math.Abs((pLeft + pRight + pUp + pDown - 4 * pCenter) * (SmoothMeanMap(x, y) / GreyMap(x, y)))
            Next
        Next

        candidateCount = 0
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                regionX = CInt(Math.Floor(x / regionWidth))
                regionY = CInt(Math.Floor(y / regionHeight))
                If regionX > 5 Then regionX = 5
                If regionY > 3 Then regionY = 3
                ' For example, with a region mean of 3240 the Laplacian must be at least 2.6 *
                ' 3240 / 27 = 312. With a background of 3240 the pixel grey must be at most
                ' 2883.6. Rejected pixels have their Laplacian zeroed too, so the neighbour counts
                ' below count only candidates.
                If LapMap(x, y) >= factor1_threshold * RegionMean(regionX, regionY) / 27 And GreyMap(x, y) <= factor2_threshold * SmoothMeanMap(x, y) Then
                    PoreCandidates(x, y) = LapMap(x, y)
                    candidateCount += 1
                Else
                    LapMap(x, y) = 0
                    PoreCandidates(x, y) = 0
                End If
            Next
        Next

        'Keep only the darkest candidate in the neighbourhood
        For y = 0 To img.Height - 1
            ' For each surviving candidate, NeighbourCount counts candidates in the 33 x 33 window
            ' and is later used as the spot's area. Any brighter candidate in the window is
            ' cleared. Because the scan goes in row order, a candidate cleared earlier is no
            ' longer a centre.
            For x = 0 To img.Width - 1
                NeighbourCount(x, y) = 0
                If PoreCandidates(x, y) > 0 Then
                    wyStart = y - searchRadius
                    wyEnd = y + searchRadius
                    wxStart = x - searchRadius
                    wxEnd = x + searchRadius
                    If wyStart < 0 Then wyStart = 0
                    If wxStart < 0 Then wxStart = 0
                    If wyEnd > img.Height - 1 Then wyEnd = img.Height - 1
                    If wxEnd > img.Width - 1 Then wxEnd = img.Width - 1

                    For wy = wyStart To wyEnd
                        For wx = wxStart To wxEnd
                            If LapMap(wx, wy) > 0 Then
                                NeighbourCount(x, y) += 1
                            End If
                            If GreyMap(wx, wy) > GreyMap(x, y) Then
                                PoreCandidates(wx, wy) = 0
                            End If
                            ' Pixels of equal grey are cleared only when they differ from the
                            ' centre in both x and y. Equal pixels in the same row or column
                            ' survive.
                            If GreyMap(wx, wy) = GreyMap(x, y) And (wx <> x And wy <> y) Then
                                PoreCandidates(wx, wy) = 0
                            End If
                        Next
                    Next
                End If
            Next
        Next

        poreCount = 0
        countSmall = 0
        countMedium = 0
        countLarge = 0
        countHuge = 0
        depthSum = 0
        areaSum = 0
        volumeSum = 0
        circleRadius = 0
        poreIndex = 1

        ' Volume threshold by candidate count: up to 1000 gives 150; 1001..2000 gives 150 per
        ' thousand, so 1600 gives 240; above 2000 gives 200 + 100 per 3000, so 3000 gives 300.
        If candidateCount <= 1000 Then
            volumeThreshold = 150
        ElseIf candidateCount > 2000 Then
            volumeThreshold = CInt(200 + 100 * candidateCount / 3000)
        Else
            volumeThreshold = CInt(150 * candidateCount / 1000)
        End If

        ' Spots within 2 px of the border are never scored.
        For poreY = 2 To img.Height - 3
            For poreX = 2 To img.Width - 3
                If PoreCandidates(poreX, poreY) > 0 Then
                    ' The darkest value counted is limited to 70% of the background, so depth can
                    ' reach at most 30% of the background divided by 27. For example, background
                    ' 3240 and grey 2700 give 540 / 27 = 20. Grey 2000 is raised to 2268, giving
                    ' 36.
                    minValue = GreyMap(poreX, poreY)
                    If minValue < 0.7 * SmoothMeanMap(poreX, poreY) Then
                        minValue = 0.7 * SmoothMeanMap(poreX, poreY)
                    End If
                    DepthMap(poreX, poreY) = (SmoothMeanMap(poreX, poreY) - minValue) / 27

                    ' Above 800 candidates the area is scaled down by 800 / candidateCount. With
                    ' 1600 candidates, 30 neighbours count as area 15.
                    If candidateCount <= 800 Then
                        poreArea = CInt(NeighbourCount(poreX, poreY))
                    Else
                        poreArea = CInt(NeighbourCount(poreX, poreY) * (800 / candidateCount))
                    End If
                    poreDepth = CInt(DepthMap(poreX, poreY))
                    poreVolume = poreDepth * poreArea
                    poreGraph = Graphics.FromImage(img)

                    ' A spot is accepted only if its volume reaches the threshold and exceeds 200,
                    ' and its depth exceeds 15. For example, depth 20 and area 15 give volume 300,
                    ' which passes with a threshold of 240 and falls in the smallest class.
                    If poreVolume >= volumeThreshold And poreVolume > 200 And poreDepth > 15 Then
                        depthSum += poreDepth
                        areaSum += poreArea
                        volumeSum += poreDepth * poreArea

                        ' Marker size grows with area. Only the disc drawn below uses it, not the
                        ' score.
                        If poreArea <= 20 Then
                            circleRadius = 3
                        ElseIf poreArea > 20 And poreArea <= 30 Then
                            circleRadius = 5
                        ElseIf poreArea > 30 And poreArea <= 50 Then
                            circleRadius = 7
                        ElseIf poreArea > 50 Then
                            circleRadius = 8
                        End If

                        ' The four volume bands do not overlap, so every accepted spot adds
                        ' exactly 1 to poreCount.
                        If poreVolume <= 400 Then
                            countSmall += 1
                            poreCount += 1
                        End If
                        If poreVolume > 400 And poreVolume <= 650 Then
                            countMedium += 1
                            poreCount += 1
                        End If
                        If poreVolume > 650 And poreVolume <= 900 Then
                            countLarge += 1
                            poreCount += 1
                        End If
                        If poreVolume > 900 Then
                            countHuge += 1
                            poreCount += 1
                        End If

                        cxStart = poreX - circleRadius
                        cxEnd = poreX + circleRadius
                        cyStart = poreY - circleRadius
                        cyEnd = poreY + circleRadius
                        If cxStart < 0 Then cxStart = 0
                        If cyStart < 0 Then cyStart = 0
                        If cxEnd > img.Width - 1 Then cxEnd = img.Width - 1
                        If cyEnd > img.Height - 1 Then cyEnd = img.Height - 1

                        For cx = cxStart To cxEnd
                            For cy = cyStart To cyEnd
                                ' The test uses r² / 4, so the painted disc has radius r / 2: 1.5
                                ' px when r is 3 and 4 px when r is 8. Bytes 0, 255, 0 in B, G, R
                                ' order paint it green.
                                If (cx - poreX) * (cx - poreX) + (cy - poreY) * (cy - poreY) <= circleRadius * circleRadius / 4 Then
                                    srcFile(3 * (cx + (img.Height - 1 - cy) * img.Width) + 54) = 0
                                    srcFile(3 * (cx + (img.Height - 1 - cy) * img.Width) + 55) = 255
                                    srcFile(3 * (cx + (img.Height - 1 - cy) * img.Width) + 56) = 0
                                End If
                            Next
                        Next
                        poreIndex += 1
                    End If
                End If
            Next
        Next

        ' With no accepted spots the divisor becomes 1, so both averages are 0 rather than a
        ' division error.
        poreDivisor = poreCount
        If poreDivisor = 0 Then poreDivisor = 1
        avgArea = areaSum / poreDivisor
        avgDepth = depthSum / poreDivisor

        ' Worked case: 50 spots with average area 20 and depth 20 give 20000, so z = 10810.44 /
        ' 6117.84, about 1.767. The score is (1 - 3.2691 / 3.65281) * 1000, about 105.
        NORMALIZEDPores = (poreCount * avgArea * avgDepth - MEANvPores) / STDEVvPores
        poreScore = CInt((1 - (NORMALIZEDPores - MINpt) / (MAXpt - MINpt)) * (MAXps - MINps) + MINps + SHIFTps)
        valPoreScore = poreScore

        ' Labels use the unclamped score: below 400 is POOR, above 700 is GOOD, and otherwise
        ' AVERAGE.
        If valPoreScore < 400 Then
            poreStatement = "POOR"
        ElseIf valPoreScore > 700 Then
            poreStatement = "GOOD"
        Else
            poreStatement = "AVERAGE"
        End If

        bmpGraph = New Bitmap(240, 180)
        graph = Graphics.FromImage(bmpGraph)
        graph.DrawLine(New Pen(Color.GreenYellow), 10, 161, 230, 161)
        graph.DrawLine(New Pen(Color.GreenYellow), 10, 1, 10, 161)
        fontOneScore = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        graph.DrawString("0", fontOneScore, New SolidBrush(Color.GreenYellow), 8, 162)
        graph.DrawString("4", fontOneScore, New SolidBrush(Color.GreenYellow), 24, 162)
        graph.DrawString("8", fontOneScore, New SolidBrush(Color.GreenYellow), 40, 162)
        graph.DrawString("12", fontOneScore, New SolidBrush(Color.GreenYellow), 56, 162)
        graph.DrawString("16", fontOneScore, New SolidBrush(Color.GreenYellow), 72, 162)
        graph.DrawString("20", fontOneScore, New SolidBrush(Color.GreenYellow), 88, 162)
        graph.DrawString("24", fontOneScore, New SolidBrush(Color.GreenYellow), 104, 162)
        graph.DrawString("28", fontOneScore, New SolidBrush(Color.GreenYellow), 120, 162)
        graph.DrawString("32", fontOneScore, New SolidBrush(Color.GreenYellow), 136, 162)
        graph.DrawString("36", fontOneScore, New SolidBrush(Color.GreenYellow), 152, 162)
        graph.DrawString("40", fontOneScore, New SolidBrush(Color.GreenYellow), 168, 162)

        ' Each size class is drawn as a bracket 4 px long per spot, matching the axis labels,
        ' which step by 4 spots every 16 px from x = 11. The count and volume range are written
        ' beside the bracket.
        graph.DrawLine(New Pen(Color.GreenYellow), 11, 150, 4 * countSmall + 11, 150)
        graph.DrawLine(New Pen(Color.GreenYellow), 11, 140, 4 * countSmall + 11, 140)
        graph.DrawLine(New Pen(Color.GreenYellow), 4 * countSmall + 11, 140, 4 * countSmall + 11, 150)
        graph.DrawString(countSmall & " pores (volume<=400)", fontOneScore, New SolidBrush(Color.GreenYellow), 4 * countSmall + 14, 140)

        graph.DrawLine(New Pen(Color.Yellow), 11, 130, 4 * countMedium + 11, 130)
        graph.DrawLine(New Pen(Color.Yellow), 11, 120, 4 * countMedium + 11, 120)
        graph.DrawLine(New Pen(Color.Yellow), 4 * countMedium + 11, 120, 4 * countMedium + 11, 130)
        graph.DrawString(countMedium & " pores (volume 400-650)", fontOneScore, New SolidBrush(Color.Yellow), 4 * countMedium + 14, 120)

        graph.DrawLine(New Pen(Color.HotPink), 11, 100, 4 * countLarge + 11, 100)
        graph.DrawLine(New Pen(Color.HotPink), 11, 110, 4 * countLarge + 11, 110)
        graph.DrawLine(New Pen(Color.HotPink), 4 * countLarge + 11, 100, 4 * countLarge + 11, 110)
        graph.DrawString(countLarge & " pores (volume 650-900)", fontOneScore, New SolidBrush(Color.HotPink), 4 * countLarge + 14, 100)

        graph.DrawLine(New Pen(Color.Red), 11, 80, 4 * countHuge + 11, 80)
        graph.DrawLine(New Pen(Color.Red), 11, 90, 4 * countHuge + 11, 90)
        graph.DrawLine(New Pen(Color.Red), 4 * countHuge + 11, 80, 4 * countHuge + 11, 90)
        graph.DrawString(countHuge & " pores (volume>900)", fontOneScore, New SolidBrush(Color.Red), 4 * countHuge + 14, 80)

        graph.DrawString("Total No. of pores:     " & poreCount, fontOneScore, New SolidBrush(Color.Blue), 13, 0)
        graph.DrawString("Average depth of pores: " & Math.Round(avgDepth, 2), fontOneScore, New SolidBrush(Color.Blue), 13, 11)
        graph.DrawString("Average area of pores:  " & Math.Round(avgArea, 2), fontOneScore, New SolidBrush(Color.Blue), 13, 22)
        graph.DrawString("Pores score:   " & valPoreScore, fontOneScore, New SolidBrush(Color.Blue), 13, 33)
        graph.DrawString("Pores is " & poreStatement, fontOneScore, New SolidBrush(Color.Blue), 13, 44)

        ' Here the target is closed before the source. Both closes still come after the write that
        ' uses fs.Length.
        fTarg = New FileStream(targFilePath, FileMode.OpenOrCreate, FileAccess.Write)
        fTarg.Write(srcFile, 0, Convert.ToInt32(fs.Length))
        fTarg.Close()
        fs.Close()
        ' The graph goes over the marked copy, into the same file.
        Dim markedGraph As New Bitmap(New MemoryStream(srcFile))
        Graphics.FromImage(markedGraph).DrawImage(bmpGraph, 0, 0, bmpGraph.Width, bmpGraph.Height)
        markedGraph.Save(targFilePath, Imaging.ImageFormat.Bmp)

        ' These clears count W * H elements, while each array holds (W+1) * (H+1).
        Array.Clear(ReflectiveMap, 0, img.Width * img.Height)
        Array.Clear(GreyMap, 0, img.Width * img.Height)
        Array.Clear(SmoothMeanMap, 0, img.Width * img.Height)
        Array.Clear(LapMap, 0, img.Width * img.Height)
        Array.Clear(NeighbourCount, 0, img.Width * img.Height)
        Array.Clear(PoreCandidates, 0, img.Width * img.Height)
        Array.Clear(DepthMap, 0, img.Width * img.Height)

        Return valPoreScore
    End Function
#End Region

#Region "Dryness function"
    ''' <summary>
    ''' Calls dryness with the image path as both the source and the texture path, and with the
    ''' graphic path as the save path. That equality makes dryness write its emboss image to
    ''' GraphicFilepath. The returned Object is converted to Integer with CInt.
    ''' </summary>
    Public Function texture(ByVal srcImg As Bitmap, ByVal ImageFilepath As String, ByVal TextFilePath As String, ByVal GraphicFilepath As String, ByVal discStr2 As String, ByVal discStr3 As String) As Integer
        Dim img As Bitmap
        Dim drynessCount As Integer
        Dim targFilePath, textFile As String
        Dim result As Integer = 0
        img = New Bitmap(srcImg)
        Dim srcFilePath As String = ImageFilepath
        targFilePath = GraphicFilepath
        textFile = TextFilePath
        Dim drynessSrc As String = ImageFilepath
        drynessCount = CInt(dryness(drynessSrc, targFilePath, drynessSrc))
        Return result
    End Function

    ''' <summary>
    ''' Builds a luminance map and an emboss image, and picks a grey split between 50 and 150 that
    ''' best separates dark and light pixels. It marks pixels within a brightness band above that
    ''' split and labels their connected groups. It returns drynessCount as an Object, or Nothing
    ''' when the file read returns no bytes. The emboss image is written to saveGraphicStr only when
    ''' srcImgDrynessStr equals textureStr.
    ''' </summary>
    Public Function dryness(ByVal srcImgDrynessStr As String, ByVal saveGraphicStr As String, ByVal textureStr As String) As Object
        Dim labelMap(,) As Integer
        ' The Bitmap is loaded only for Width and Height. Pixel values come from the file bytes
        ' below.
        Dim img As Bitmap = New Bitmap(New Bitmap(srcImgDrynessStr))
        img = New Bitmap(New Bitmap(srcImgDrynessStr))
        ReDim labelMap(img.Width, img.Height)
        Dim cumHist() As Integer
        Dim greyMap(img.Width, img.Height) As Integer
        Dim normGrey(img.Width, img.Height) As Double
        Dim greyHist(255) As Integer
        Dim srcFile() As Byte
        Dim srcFileD() As Double
        Dim embossFile() As Byte
        Dim drynessCount As Integer
        Dim meanLow, meanHigh As Double
        Dim fs As FileStream = New FileStream(srcImgDrynessStr, FileMode.Open, FileAccess.Read)
        ReDim srcFile(CInt(fs.Length))
        ReDim embossFile(CInt(fs.Length))
        ReDim srcFileD(CInt(fs.Length))

        If fs.Read(srcFile, 0, Convert.ToInt32(fs.Length)) = 0 Then
            MsgBox("Cannot find file", , "Error encountered!") : Exit Function
        End If

        Dim x, y As Integer
        Dim maxVariance As Double
        Dim dryPixels As Integer
        Dim bestThreshold, lowThreshold, highThreshold As Double
        Dim i As Integer
        Dim blue, nx, ny, embossB, embossG, embossR, nBlue, nGreen, nRed, green As Integer
        Dim greyObj As Object
        Dim red, histIndex, threshold As Integer
        Dim variance As Double
        Dim al, am As Integer
        Dim aboveLow, aboveHigh, band As Object
        Dim xStart, xEnd, yStart, yEnd As Integer
        Dim labelNeighbours As Integer
        Dim wx, wy As Integer
        Dim minLabel As Integer
        Dim lastLabel, unused1, unused2, distinctLabels As Integer
        Dim fTarg As FileStream

        ' embossFile starts as a full copy, so the header bytes are kept and only pixel bytes are
        ' replaced below.
        For i = 0 To CInt(fs.Length)
            srcFileD(i) = Convert.ToDouble(srcFile(i))
            embossFile(i) = srcFile(i)
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ' Offsets 56, 55 and 54 are red, green and blue, because BMP stores each pixel in
                ' B, G, R order.
                red = CInt(srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 56))
                green = CInt(srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 55))
                blue = CInt(srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 54))
                ' Weighted luminance is 0.3 R + 0.59 G + 0.11 B. For example, 200, 150 and 100
                ' give 159.5, which CInt rounds to even as 160, while normGrey keeps the unrounded
                ' 0.6255.
                greyMap(x, y) = CInt(0.3 * red + 0.59 * green + 0.11 * blue)
                normGrey(x, y) = (0.3 * red + 0.59 * green + 0.11 * blue) / 255
                greyObj = greyMap(x, y)
                greyHist(CInt(greyObj)) += 1

                ' The emboss compares each pixel with its lower-right neighbour. On the last row
                ' and column the neighbour clamps to the pixel itself, so those pixels come out as
                ' a flat 128.
                nx = x + 1
                ny = y + 1
                If nx > img.Width - 1 Then nx = img.Width - 1
                If ny > img.Height - 1 Then ny = img.Height - 1

                nRed = CInt(srcFileD(3 * (nx + (img.Height - 1 - ny) * img.Width) + 56))
                nGreen = CInt(srcFileD(3 * (nx + (img.Height - 1 - ny) * img.Width) + 55))
                nBlue = CInt(srcFileD(3 * (nx + (img.Height - 1 - ny) * img.Width) + 54))

                ' Difference times 3 around mid-grey 128, clamped to 0..255. For example, red 100
                ' against a neighbour of 90 gives 158, and 10 against 90 gives -112, which clamps
                ' to 0.
                embossR = 3 * (red - nRed) + 128
                embossG = 3 * (green - nGreen) + 128
                embossB = 3 * (blue - nBlue) + 128
                If embossR < 0 Then embossR = 0
                If embossG < 0 Then embossG = 0
                If embossB < 0 Then embossB = 0
                If embossR > 255 Then embossR = 255
                If embossG > 255 Then embossG = 255
                If embossB > 255 Then embossB = 255

                embossFile(3 * (x + (img.Height - 1 - y) * img.Width) + 56) = CByte(embossR)
                embossFile(3 * (x + (img.Height - 1 - y) * img.Width) + 55) = CByte(embossG)
                embossFile(3 * (x + (img.Height - 1 - y) * img.Width) + 54) = CByte(embossB)
            Next
        Next

        'Threshold between the two grey classes
        bestThreshold = 0
        ' cumHist(t) counts the pixels with grey up to t, so the size of each class is available
        ' without another pass over the image.
        maxVariance = 0
        ReDim cumHist(255)
        cumHist(0) = greyHist(0)
        For histIndex = 1 To 255
            cumHist(histIndex) = cumHist(histIndex - 1) + greyHist(histIndex)
        Next

        ' For each split t, the between-class measure is n0 * n1 * (mean0 - mean1)², as in Otsu's
        ' method. Only splits 50..150 are tried. If no split gives a positive value, bestThreshold
        ' stays 0.
        For threshold = 50 To 150
            If cumHist(threshold) = 0 Then
                meanLow = 0
            Else
                meanLow = 0
                For al = 0 To threshold
                    meanLow += al * greyHist(al)
                Next
                meanLow /= cumHist(threshold)
            End If
            If cumHist(threshold) = cumHist(255) Then
                meanHigh = 0
            Else
                meanHigh = 0
                For am = threshold + 1 To 255
                    meanHigh += am * greyHist(am)
                Next
                meanHigh /= img.Height * img.Width - cumHist(threshold)
            End If
            variance = CDbl(cumHist(threshold)) * (img.Height * img.Width - cumHist(threshold)) * (meanLow - meanHigh) * (meanLow - meanHigh)
            If variance > maxVariance Then
                maxVariance = variance
                bestThreshold = threshold
            End If
        Next

        ' The band lies 0.2 to 0.35 above the chosen split on the 0..1 scale. With a split of 100
        ' it is 0.592 to 0.742, so normGrey 0.6255 falls inside.
        lowThreshold = bestThreshold / 255 + 0.2
        highThreshold = bestThreshold / 255 + 0.35
        dryPixels = 0

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                aboveLow = 0
                aboveHigh = 0
                If normGrey(x, y) > lowThreshold Then aboveLow = 1
                If normGrey(x, y) > highThreshold Then aboveHigh = 1
                ' The band value is -1 only when the pixel is above the low bound and not above
                ' the high one, and 0 otherwise. So labelMap starts with -1 for band pixels and 0
                ' for all others, and each band pixel is painted yellow in srcFile.
                band = aboveHigh - aboveLow
                labelMap(x, y) = CInt(band)
                If band <> 0 Then
                    dryPixels += 1
                    srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 54) = 0
                    srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 55) = 255
                    srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 56) = 255
                End If
            Next
        Next

        'Label the connected dry regions
        drynessCount = 1
        ' The labelling scan runs column by column (x outer, y inner). Each unlabelled band pixel
        ' (-1) looks at the positive labels already present in its 3 x 3 window.
        For x = 0 To img.Width - 1
            For y = 0 To img.Height - 1
                If labelMap(x, y) = -1 Then
                    xStart = x - 1
                    xEnd = x + 1
                    yStart = y - 1
                    yEnd = y + 1
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    labelNeighbours = 0
                    For wx = xStart To xEnd
                        For wy = yStart To yEnd
                            ' A positive cell in the window is counted, and the pixel takes that
                            ' label. When several are present, the last one scanned wins.
                            If labelMap(wx, wy) > 0 Then
                                labelNeighbours += 1
                                labelMap(x, y) = labelMap(wx, wy)
                            End If
                        Next
                    Next

                    ' With exactly one labelled cell in the window, the label also spreads to the
                    ' other -1 cells around the pixel.
                    If labelNeighbours = 1 Then
                        For wx = xStart To xEnd
                            For wy = yStart To yEnd
                                If labelMap(wx, wy) = -1 Then
                                    labelMap(wx, wy) = labelMap(x, y)
                                End If
                            Next
                        Next
                    End If

                    ' With two or more labelled cells, every non-zero cell in the window, band
                    ' pixels included, takes the smallest positive label present. This joins
                    ' touching groups locally.
                    If labelNeighbours >= 2 Then
                        minLabel = 10000
                        For wx = xStart To xEnd
                            For wy = yStart To yEnd
                                If labelMap(wx, wy) > 0 And labelMap(wx, wy) < minLabel Then
                                    minLabel = labelMap(wx, wy)
                                End If
                            Next
                        Next
                        For wx = xStart To xEnd
                            For wy = yStart To yEnd
                                If labelMap(wx, wy) <> 0 Then
                                    labelMap(wx, wy) = minLabel
                                End If
                            Next
                        Next
                    End If

                    ' With no labelled cell nearby, the pixel starts a new group. drynessCount
                    ' starts at 1, so the first group is label 1.
                    If labelNeighbours = 0 Then
                        labelMap(x, y) = drynessCount
                        drynessCount += 1
                    End If
                End If
            Next
        Next

        ' A second pass checks each labelled pixel's 3 x 3 window for label changes in scan order.
        ' distinctLabels counts each switch to a different label, so the sequence 2, 3, 2 counts
        ' 3.
        For x = 0 To img.Width - 1
            For y = 0 To img.Height - 1
                If labelMap(x, y) > 0 Then
                    xStart = x - 1
                    xEnd = x + 1
                    yStart = y - 1
                    yEnd = y + 1
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    distinctLabels = 0
                    lastLabel = 0
                    unused1 = 0
                    unused2 = 0
                    For wx = xStart To xEnd
                        For wy = yStart To yEnd
                            If labelMap(wx, wy) > 0 And labelMap(wx, wy) <> lastLabel Then
                                lastLabel = labelMap(wx, wy)
                                distinctLabels += 1
                            End If
                        Next
                    Next
                    ' Each labelled pixel that still sees more than one label lowers the count by
                    ' 1. The returned figure is the next free label minus that number of pixels.
                    If distinctLabels > 1 Then
                        drynessCount -= 1
                    End If
                End If
            Next
        Next

        ' The emboss bytes are written only when the source path equals textureStr, which is the
        ' case when the call comes from texture.
        If srcImgDrynessStr = textureStr Then
            fTarg = New FileStream(saveGraphicStr, FileMode.OpenOrCreate, FileAccess.Write)
            fTarg.Write(embossFile, 0, Convert.ToInt32(fs.Length))
            fs.Close()
            fTarg.Close()
        End If

        Return drynessCount
    End Function
#End Region

#Region "Detection functions"

    ''' <summary>
    ''' Runs the same pipeline as wrinkles on the file at srcImgWrinklesStr, from grey map through
    ''' filters, masks, thinning and end-segment measurements. It skips the chart, score, labels and
    ''' file output. It returns an Object holding measured length times average depth times average
    ''' width, or Nothing if the file read returns no bytes.
    ''' </summary>
    Public Function wrinklesDetect(ByVal srcImgWrinklesStr As String) As Object
        Dim avgDepth, avgGrey, avgWidth As Double
        Dim hx, vy As Integer
        Dim linePixelMask(,) As Integer
        ' The Bitmap supplies only the dimensions, and all pixel data comes from the bytes read
        ' below.
        Dim img As Bitmap = New Bitmap(New Bitmap(srcImgWrinklesStr))
        img = New Bitmap(New Bitmap(srcImgWrinklesStr))
        ReDim linePixelMask(img.Width, img.Height)
        Dim neighbourFlag As Integer
        Dim N1 As Integer = 0
        Dim cornerFlag1, cornerFlag2 As Integer
        Dim mask2(,) As Integer
        Dim thinCountA, thinCountB As Object
        Dim lineCount As Integer
        Dim maskGrow4(,), centerMask(,), endMask1(,), endMask2(,) As Integer
        Dim maskGrow5(img.Width, img.Height) As Integer
        ReDim maskGrow4(img.Width, img.Height)
        Dim wrinklesMask(img.Width, img.Height) As Integer
        Dim wrinklesMaskCopy(img.Width, img.Height) As Integer
        ReDim centerMask(img.Width, img.Height)
        ReDim endMask1(img.Width, img.Height)
        ReDim endMask2(img.Width, img.Height)
        ReDim mask2(img.Width, img.Height)
        Dim imgGraph As Graphics
        Dim ReflectiveMap(,), meanMap(,), gausDataG(,), sobelMap(,), maxFilterMap(,) As Double
        Dim thinX As Integer
        Dim srcFile() As Byte
        Dim srcFileD() As Double
        Dim thinY As Integer
        Dim thinIter As Object
        Dim xStart, xEnd, yStart, yEnd As Integer
        Dim minThreshold, maxThreshold As Integer
        Dim fs As FileStream
        Dim p1, p2, p3, p4, p5, p6, p7, p8, p9 As Integer
        Dim x, y As Integer
        Dim tempSum As Integer
        Dim thinTemp(img.Width, img.Height) As Integer
        ReDim ReflectiveMap(img.Width, img.Height)
        ReDim maxFilterMap(img.Width, img.Height)
        ReDim gausDataG(img.Width, img.Height)
        ReDim meanMap(img.Width, img.Height)
        ReDim sobelMap(img.Width, img.Height)
        Dim maxThinIter As Integer
        Dim sumGrey, sumDepth As Double
        Dim depthSum, widthSum As Integer
        Dim sobelThreshold, darkFactor As Double
        Dim result As Object = Nothing
        ' As in wrinkles, the length counter and both sums start at 1, so the returned product is
        ' never built on a zero divisor.
        Dim lineLength As Integer = 1
        Dim HistoDepth(257) As Integer
        Dim HistoWidth(442) As Integer
        depthSum = 1
        widthSum = 1
        minThreshold = 5
        maxThreshold = 10
        sobelThreshold = -20
        darkFactor = 0.98

        fs = New FileStream(srcImgWrinklesStr, FileMode.Open, FileAccess.Read)
        ReDim srcFile(CInt(fs.Length))
        ReDim srcFileD(CInt(fs.Length))

        Dim i As Integer
        Dim x_sub02, x_sub01, x_0, x_plus01, x_plus02 As Integer
        Dim sortList(), maxList() As Double
        Dim y_sub02, y_sub01, y_0, y_plus01, y_plus02 As Integer
        Dim maxVal As Double
        Dim ct, cu As Integer
        Dim sumCross As Double
        Dim countCross As Integer
        Dim sobelNorm As Double = 0

        If fs.Read(srcFile, 0, Convert.ToInt32(fs.Length)) = 0 Then
            MsgBox("Cannot find file", , "Error encountered!") : Exit Function
        End If

        Dim neighbourSum As Integer
        Dim wx, wy As Integer
        Dim nStart, nEnd, mStart, mEnd As Integer
        Dim radius As Integer
        Dim maxGrey, minGrey As Double
        Dim lineDepth, lineWidth As Integer

        For i = 0 To CInt(fs.Length)
            srcFileD(i) = Convert.ToDouble(srcFile(i))
        Next

        sumGrey = 0
        ' Three-channel grey sum, 0..765, with the BMP bottom-up row flip, matching wrinkles so
        ' both functions measure on the same scale.
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ReflectiveMap(x, y) = srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 54) + srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 55) + srcFileD(3 * (x + (img.Height - 1 - y) * img.Width) + 56)
                sumGrey += ReflectiveMap(x, y)
            Next
        Next

        avgGrey = sumGrey / (img.Width * img.Height)

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                x_sub02 = x - 2
                x_sub01 = x - 1
                x_0 = x
                x_plus01 = x + 1
                x_plus02 = x + 2
                y_sub02 = y - 2
                y_sub01 = y - 1
                y_0 = y
                y_plus01 = y + 1
                y_plus02 = y + 2

                If x_sub02 < 0 Then x_sub02 = 0
                If x_sub01 < 0 Then x_sub01 = 0
                If y_sub02 < 0 Then y_sub02 = 0
                If y_sub01 < 0 Then y_sub01 = 0
                If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                If x_plus02 > img.Width - 1 Then x_plus02 = img.Width - 1
                If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1
                If y_plus02 > img.Height - 1 Then y_plus02 = img.Height - 1

                ReDim sortList(24)
                ReDim maxList(24)
                sortList(0) = ReflectiveMap(x_sub01, y_sub01)
                sortList(1) = ReflectiveMap(x_sub01, y_0)
                sortList(2) = ReflectiveMap(x_sub01, y_plus01)
                sortList(3) = ReflectiveMap(x_0, y_sub01)
                sortList(4) = ReflectiveMap(x_0, y_0)
                sortList(5) = ReflectiveMap(x_0, y_plus01)
                sortList(6) = ReflectiveMap(x_plus01, y_sub01)
                sortList(7) = ReflectiveMap(x_plus01, y_0)
                sortList(8) = ReflectiveMap(x_plus01, y_plus01)

                ' Same neighbourhood selection as in wrinkles: entry 4 of maxList, the largest of
                ' sortList entries 4..8, becomes the filtered value.
                For ct = 0 To 8
                    maxVal = 0
                    For cu = ct To 8
                        If sortList(cu) > maxVal Then maxVal = sortList(cu)
                    Next
                    maxList(ct) = maxVal
                Next
                maxFilterMap(x, y) = maxList(4)
            Next
        Next

        'Gaussian low pass 5*5
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                x_sub02 = x - 2
                x_sub01 = x - 1
                x_0 = x
                x_plus01 = x + 1
                x_plus02 = x + 2
                y_sub02 = y - 2
                y_sub01 = y - 1
                y_0 = y
                y_plus01 = y + 1
                y_plus02 = y + 2

                If x_sub02 < 0 Then x_sub02 = 0
                If x_sub01 < 0 Then x_sub01 = 0
                If y_sub02 < 0 Then y_sub02 = 0
                If y_sub01 < 0 Then y_sub01 = 0
                If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                If x_plus02 > img.Width - 1 Then x_plus02 = img.Width - 1
                If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1
                If y_plus02 > img.Height - 1 Then y_plus02 = img.Height - 1

                gausDataG(x, y) = 0.0025 * maxFilterMap(x_sub02, y_sub02) + 0.0125 * maxFilterMap(x_sub02, y_sub01) + 0.02 * maxFilterMap(x_sub02, y_0) + 0.0125 * maxFilterMap(x_sub02, y_plus01) + 0.0025 * maxFilterMap(x_sub02, y_plus02) + _
                                  0.0125 * maxFilterMap(x_sub01, y_sub02) + 0.0625 * maxFilterMap(x_sub01, y_sub01) + 0.1 * maxFilterMap(x_sub01, y_0) + 0.0625 * maxFilterMap(x_sub01, y_plus01) + 0.0125 * maxFilterMap(x_sub01, y_plus02) + _
                                  0.02 * maxFilterMap(x_0, y_sub02) + 0.1 * maxFilterMap(x_0, y_sub01) + 0.16 * maxFilterMap(x_0, y_0) + 0.1 * maxFilterMap(x_0, y_plus01) + 0.02 * maxFilterMap(x_0, y_plus02) + _
                                  0.0125 * maxFilterMap(x_plus01, y_sub02) + 0.0625 * maxFilterMap(x_plus01, y_sub01) + 0.1 * maxFilterMap(x_plus01, y_0) + 0.0625 * maxFilterMap(x_plus01, y_plus01) + 0.0125 * maxFilterMap(x_plus01, y_plus02) + _
                                  0.0025 * maxFilterMap(x_plus02, y_sub02) + 0.0125 * maxFilterMap(x_plus02, y_sub01) + 0.02 * maxFilterMap(x_plus02, y_0) + 0.0125 * maxFilterMap(x_plus02, y_plus01) + 0.0025 * maxFilterMap(x_plus02, y_plus02)
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xStart = x - 20
                xEnd = x + 20
                yStart = y - 20
                yEnd = y + 20
                If xStart < 0 Then xStart = 0
                If yStart < 0 Then yStart = 0
                If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                countCross = 0
                sumCross = 0
                For hx = xStart To xEnd
                    sumCross += gausDataG(hx, y)
                    countCross += 1
                Next
                For vy = yStart To yEnd
                    sumCross += gausDataG(x, vy)
                    countCross += 1
                Next
                meanMap(x, y) = sumCross / countCross
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                x_sub01 = x - 1
                x_0 = x
                x_plus01 = x + 1
                y_sub01 = y - 1
                y_0 = y
                y_plus01 = y + 1
                If x_sub01 < 0 Then x_sub01 = 0
                If y_sub01 < 0 Then y_sub01 = 0
                If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1

                sobelMap(x, y) = gausDataG(x_sub01, y_sub01) + 2 * gausDataG(x_0, y_sub01) + gausDataG(x_plus01, y_sub01) - gausDataG(x_sub01, y_plus01) - 2 * gausDataG(x_0, y_plus01) - gausDataG(x_plus01, y_plus01)

                If y < 30 Or y > img.Height - 20 Then
                    sobelNorm = sobelMap(x, y)
                End If
                If y >= 20 And y <= img.Height - 20 Then
                    sobelNorm = sobelMap(x, y) * avgGrey / gausDataG(x, y)
                End If
                ' Line candidates must show a scaled edge response of -20 or lower and be darker
                ' than 98% of the cross mean, the same tests wrinkles applies.
                If sobelNorm <= sobelThreshold And gausDataG(x, y) < darkFactor * meanMap(x, y) Then
                    linePixelMask(x, y) = 1
                End If
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xStart = x - 1
                xEnd = x + 1
                yStart = y - 1
                yEnd = y + 1
                If xStart < 0 Then xStart = 0
                If xEnd < 0 Then xEnd = 0
                If yStart < 0 Then yStart = 0
                If yEnd < 0 Then yEnd = 0
                If xStart > img.Width - 1 Then xStart = img.Width - 1
                If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                If yStart > img.Height - 1 Then yStart = img.Height - 1
                If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                tempSum = 0
                For wy = yStart To yEnd
                    For wx = xStart To xEnd
                        tempSum += linePixelMask(wx, wy)
                    Next
                Next
                If tempSum >= 4 Then
                    maskGrow4(x, y) = 1
                End If
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xStart = x - 2
                xEnd = x + 2
                yStart = y - 2
                yEnd = y + 2
                If xStart < 0 Then xStart = 0
                If yStart < 0 Then yStart = 0
                If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                tempSum = 0
                For wy = yStart To yEnd
                    For wx = xStart To xEnd
                        tempSum += maskGrow4(wx, wy)
                    Next
                Next
                If tempSum >= 5 Then
                    maskGrow5(x, y) = 1
                End If
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xStart = x - 2
                xEnd = x + 2
                yStart = y - 2
                yEnd = y + 2
                If xStart < 0 Then xStart = 0
                If yStart < 0 Then yStart = 0
                If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                tempSum = 0
                For wy = yStart To yEnd
                    For wx = xStart To xEnd
                        tempSum += maskGrow5(wx, wy)
                    Next
                Next
                ' At least 22 of 25 cells in the 5 x 5 window are needed, so only solid line
                ' bodies enter thinning, exactly as in wrinkles.
                If tempSum >= 22 Then
                    wrinklesMask(x, y) = 1
                    thinTemp(x, y) = 1
                    wrinklesMaskCopy(x, y) = 1
                End If
            Next
        Next

        maxThinIter = 8
        thinIter = 0
        thinCountA = 1
        thinCountB = 2
        Do While thinCountA <> thinCountB And thinIter < maxThinIter
            thinCountB = (thinCountA = 0)

            'Thin the first direction
            For thinX = 0 To img.Width - 1
                For thinY = 0 To img.Height - 1
                    x_sub01 = thinX - 1
                    x_plus01 = thinX + 1
                    y_sub01 = thinY - 1
                    y_plus01 = thinY + 1
                    If x_sub01 < 0 Then x_sub01 = 0
                    If y_sub01 < 0 Then y_sub01 = 0
                    If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                    If y_plus01 > img.Width - 1 Then y_plus01 = img.Width - 1

                    p1 = wrinklesMask(thinX, thinY)
                    p2 = wrinklesMask(x_sub01, thinY)
                    p3 = wrinklesMask(x_sub01, y_plus01)
                    p4 = wrinklesMask(thinX, y_plus01)
                    p5 = wrinklesMask(x_plus01, y_plus01)
                    p6 = wrinklesMask(x_plus01, thinY)
                    p7 = wrinklesMask(x_plus01, y_sub01)
                    p8 = wrinklesMask(thinX, y_sub01)
                    p9 = wrinklesMask(x_sub01, y_sub01)

                    neighbourSum = p2 + p3 + p4 + p5 + p6 + p7 + p8 + p9
                    If neighbourSum > 1 And neighbourSum < 7 Then
                        neighbourFlag = 1
                    Else
                        neighbourFlag = 0
                    End If

                    If p3 - p2 = 1 Then N1 += 1
                    If p4 - p3 = 1 Then N1 += 1
                    If p5 - p4 = 1 Then N1 += 1
                    If p6 - p5 = 1 Then N1 += 1
                    If p7 - p6 = 1 Then N1 += 1
                    If p8 - p7 = 1 Then N1 += 1
                    If p9 - p8 = 1 Then N1 += 1
                    If p2 - p9 = 1 Then N1 += 1

                    If N1 <> 1 Then
                        N1 = 0
                    Else
                        N1 = 1
                    End If

                    cornerFlag1 = p2 * p4 * p6
                    If cornerFlag1 = 1 Then
                        cornerFlag1 = 0
                    Else
                        cornerFlag1 = 1
                    End If
                    cornerFlag2 = p4 * p6 * p8
                    If cornerFlag2 = 1 Then
                        cornerFlag2 = 0
                    Else
                        cornerFlag2 = 1
                    End If

                    ' A removed pixel is written to thinTemp while wrinklesMask is only read, so
                    ' each pass decides from the state before that pass.
                    If neighbourFlag * N1 * cornerFlag1 * cornerFlag2 = 1 Then
                        thinTemp(thinX, thinY) = 0
                        thinCountA = thinCountA + 1
                    Else
                        thinTemp(thinX, thinY) = p1
                    End If
                Next
            Next

            'Thin the second direction
            For thinX = 0 To img.Width - 1
                For thinY = 0 To img.Height - 1
                    x_sub01 = thinX - 1
                    x_plus01 = thinX + 1
                    y_sub01 = thinY - 1
                    y_plus01 = thinY + 1
                    If x_sub01 < 0 Then x_sub01 = 0
                    If y_sub01 < 0 Then y_sub01 = 0
                    If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                    If y_plus01 > img.Width - 1 Then y_plus01 = img.Width - 1

                    p1 = thinTemp(thinX, thinY)
                    p2 = thinTemp(x_sub01, thinY)
                    p3 = thinTemp(x_sub01, y_plus01)
                    p4 = thinTemp(thinX, y_plus01)
                    p5 = thinTemp(x_plus01, y_plus01)
                    p6 = thinTemp(x_plus01, thinY)
                    p7 = thinTemp(x_plus01, y_sub01)
                    p8 = thinTemp(thinX, y_sub01)
                    p9 = thinTemp(x_sub01, y_sub01)

                    neighbourSum = p2 + p3 + p4 + p5 + p6 + p7 + p8 + p9
                    If neighbourSum > 1 And neighbourSum < 7 Then
                        neighbourFlag = 1
                    Else
                        neighbourFlag = 0
                    End If

                    N1 = 0
                    If p3 - p2 = 1 Then N1 += 1
                    If p4 - p3 = 1 Then N1 += 1
                    If p5 - p4 = 1 Then N1 += 1
                    If p6 - p5 = 1 Then N1 += 1
                    If p7 - p6 = 1 Then N1 += 1
                    If p8 - p7 = 1 Then N1 += 1
                    If p9 - p8 = 1 Then N1 += 1
                    If p2 - p9 = 1 Then N1 += 1

                    If N1 <> 1 Then
                        N1 = 0
                    Else
                        N1 = 1
                    End If

                    cornerFlag1 = p2 * p4 * p8
                    If cornerFlag1 = 1 Then
                        cornerFlag1 = 0
                    Else
                        cornerFlag1 = 1
                    End If
                    cornerFlag2 = p2 * p6 * p8
                    If cornerFlag2 = 1 Then
                        cornerFlag2 = 0
                    Else
                        cornerFlag2 = 1
                    End If

                    If neighbourFlag * N1 * cornerFlag1 * cornerFlag2 = 1 Then
                        wrinklesMask(thinX, thinY) = 0
                        thinCountB = thinCountB + 1
                    Else
                        wrinklesMask(thinX, thinY) = p1
                    End If
                Next
            Next

            ' The paired inversions leave 1 as 1 and set every other value to 0 before the next
            ' thinning round.
            For thinX = 0 To img.Width - 1
                For thinY = 0 To img.Height - 1
                    If wrinklesMask(thinX, thinY) = 1 Then
                        wrinklesMask(thinX, thinY) = 0
                    Else
                        wrinklesMask(thinX, thinY) = 255
                    End If
                Next
            Next
            For thinX = 0 To img.Width - 1
                For thinY = 0 To img.Height - 1
                    If wrinklesMask(thinX, thinY) = 255 Then
                        wrinklesMask(thinX, thinY) = 0
                    Else
                        wrinklesMask(thinX, thinY) = 1
                    End If
                Next
            Next

            thinIter = thinIter + 1
        Loop

        imgGraph = Graphics.FromImage(img)
        sumDepth = 0
        radius = 6

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                If wrinklesMask(x, y) >= 1 Then
                    xStart = x - radius
                    xEnd = x + radius
                    yStart = y - radius
                    yEnd = y + radius
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    tempSum = 0
                    For wy = yStart To yEnd
                        For wx = xStart To xEnd
                            tempSum += wrinklesMask(wx, wy)
                        Next
                    Next
                    If tempSum >= 2 * radius + 1 Then
                        centerMask(x, y) = 1
                    End If
                End If
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                If centerMask(x, y) >= 1 Then
                    xStart = x - 1
                    xEnd = x + 1
                    yStart = y - 1
                    yEnd = y + 1
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    tempSum = 0
                    For wy = yStart To yEnd
                        For wx = xStart To xEnd
                            tempSum += centerMask(wx, wy)
                        Next
                    Next
                    If tempSum <= 3 Then
                        nStart = x - radius
                        nEnd = x + radius
                        mStart = y - radius
                        mEnd = y + radius
                        If nStart < 0 Then nStart = 0
                        If mStart < 0 Then mStart = 0
                        If nEnd > img.Width - 1 Then nEnd = img.Width - 1
                        If mEnd > img.Height - 1 Then mEnd = img.Height - 1

                        For wy = mStart To mEnd
                            For wx = nStart To nEnd
                                If wrinklesMask(wx, wy) = 1 Then
                                    endMask1(wx, wy) = 1
                                End If
                            Next
                        Next
                    End If
                End If
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                If endMask1(x, y) >= 1 Then
                    xStart = x - 1
                    xEnd = x + 1
                    yStart = y - 1
                    yEnd = y + 1
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    tempSum = 0
                    For wy = yStart To yEnd
                        For wx = xStart To xEnd
                            tempSum += centerMask(wx, wy)
                        Next
                    Next
                    If tempSum <= 3 Then
                        nStart = x - radius
                        nEnd = x + radius
                        mStart = y - radius
                        mEnd = y + radius
                        If nStart < 0 Then nStart = 0
                        If mStart < 0 Then mStart = 0
                        If nEnd > img.Width - 1 Then nEnd = img.Width - 1
                        If mEnd > img.Height - 1 Then mEnd = img.Height - 1

                        For wy = mStart To mEnd
                            For wx = nStart To nEnd
                                If wrinklesMask(wx, wy) = 1 Then
                                    endMask2(wx, wy) = 1
                                End If
                            Next
                        Next
                    End If
                End If
            Next
        Next

        ' Measurement points are the endMask2 pixels away from the outer row and column. Width and
        ' depth follow the same formulas and caps as in wrinkles.
        For y = 1 To img.Height - 2
            For x = 1 To img.Width - 2
                If endMask2(x, y) >= 1 Then
                    lineLength += 1
                    minGrey = 100000
                    maxGrey = 0
                    lineWidth = 0
                    xStart = x - 8
                    xEnd = x + 8
                    yStart = y - 8
                    yEnd = y + 8
                    If xStart < 0 Then xStart = 0
                    If yStart < 0 Then yStart = 0
                    If xEnd > img.Width - 1 Then xEnd = img.Width - 1
                    If yEnd > img.Height - 1 Then yEnd = img.Height - 1

                    For wx = xStart To xEnd
                        For wy = yStart To yEnd
                            If linePixelMask(wx, wy) = 1 Then
                                lineWidth += 1
                            End If
                            If gausDataG(wx, wy) < minGrey Then
                                minGrey = gausDataG(wx, wy)
                            End If
                            If gausDataG(wx, wy) > maxGrey Then
                                maxGrey = gausDataG(wx, wy)
                            End If
                        Next
                    Next

                    ' Width is the candidate count in the 17 x 17 window scaled by avgGrey / local
                    ' mean and capped at 441. Depth is the drop to the darkest nearby grey divided
                    ' by 5.
                    lineWidth = CInt(lineWidth * avgGrey / meanMap(x, y))
                    If lineWidth > 441 Then lineWidth = 441
                    HistoWidth(lineWidth) += 1
                    widthSum += lineWidth
                    lineDepth = CInt(Math.Abs(meanMap(x, y) - minGrey) / 5)
                    depthSum += lineDepth
                    HistoDepth(1 + lineDepth) += 1

                    If lineWidth < 120 Then
                        srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 54) = 255
                        srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 55) = 0
                        srcFile(3 * (x + (img.Height - 1 - y) * img.Width) + 56) = 0
                        If lineWidth >= 80 Then
                            srcFile(3 * (x + (img.Height - 2 - y) * img.Width) + 54) = 255
                            srcFile(3 * (x + (img.Height - 2 - y) * img.Width) + 55) = 0
                            srcFile(3 * (x + (img.Height - 2 - y) * img.Width) + 56) = 0
                            srcFile(3 * (x + 1 + (img.Height - 1 - y) * img.Width) + 54) = 255
                            srcFile(3 * (x + 1 + (img.Height - 1 - y) * img.Width) + 55) = 0
                            srcFile(3 * (x + 1 + (img.Height - 1 - y) * img.Width) + 56) = 0
                            srcFile(3 * (x + 1 + (img.Height - 2 - y) * img.Width) + 54) = 255
                            srcFile(3 * (x + 1 + (img.Height - 2 - y) * img.Width) + 55) = 0
                            srcFile(3 * (x + 1 + (img.Height - 2 - y) * img.Width) + 56) = 0
                        End If
                    End If
                End If
            Next
        Next

        ' lineCount copies lineLength, which is at least 1, so both averages divide by the number
        ' of measured points plus one.
        lineCount = lineLength
        If lineCount = 0 Then lineCount = 1

        avgDepth = depthSum / lineCount
        avgWidth = widthSum / lineCount

        Array.Clear(ReflectiveMap, 0, ReflectiveMap.Length)
        Array.Clear(gausDataG, 0, gausDataG.Length)
        Array.Clear(sobelMap, 0, sobelMap.Length)
        Array.Clear(meanMap, 0, meanMap.Length)
        Array.Clear(maxFilterMap, 0, maxFilterMap.Length)
        Array.Clear(linePixelMask, 0, linePixelMask.Length)
        Array.Clear(maskGrow5, 0, maskGrow5.Length)
        Array.Clear(maskGrow4, 0, maskGrow4.Length)
        Array.Clear(wrinklesMask, 0, wrinklesMask.Length)
        Array.Clear(wrinklesMaskCopy, 0, wrinklesMaskCopy.Length)
        Array.Clear(centerMask, 0, centerMask.Length)
        Array.Clear(endMask1, 0, endMask1.Length)
        Array.Clear(endMask2, 0, endMask2.Length)
        Array.Clear(mask2, 0, mask2.Length)
        Array.Clear(thinTemp, 0, thinTemp.Length)
        Array.Clear(HistoDepth, 0, 257)

        ' For example, a length of 2000 with average depth 13 and average width 61 returns 2000 *
        ' 13 * 61 = 1586000.
        Return lineLength * avgDepth * avgWidth
    End Function

    ''' <summary>
    ''' Runs the same pore pipeline as pores on the file at srcImgPoresStr, from region means
    ''' through background, Laplacian, suppression and acceptance tests. It paints and draws
    ''' nothing. It returns an Object holding count times average area times average depth, the same
    ''' product pores standardises against MEANvPores.
    ''' </summary>
    Public Function poresDetect(ByVal srcImgPoresStr As String) As Object
        Dim avgGrey, avgArea, avgDepth As Double
        Dim candidateCount As Integer
        ' The Bitmap supplies only the dimensions. Pixel data comes from the bytes read below.
        Dim img As Bitmap = New Bitmap(New Bitmap(srcImgPoresStr))
        Dim imgGrey As Bitmap = New Bitmap(img.Width, img.Height)
        img = New Bitmap(New Bitmap(srcImgPoresStr))
        imgGrey = New Bitmap(img.Width, img.Height)
        Dim poreDivisor As Integer
        Dim DepthMap(,) As Double
        Dim pLeft, pUp, pCenter, pDown, pRight As Double
        Dim RegionMean(,) As Double
        Dim poreHist() As Integer
        Dim RegionSum(,) As Double
        Dim ReflectiveMap(img.Width, img.Height) As Double
        Dim SmoothMeanMap(,) As Double
        Dim GreyMap(img.Width, img.Height) As Double
        ReDim SmoothMeanMap(img.Width, img.Height)
        Dim LapMap(img.Width, img.Height) As Double
        Dim srcFile() As Byte
        Dim srcFileD() As Double
        Dim xTemp, xSearchingTemp, yTemp, ySearchingTemp As Integer
        Dim regionWidth, regionHeight As Integer
        Dim searchRadius As Integer
        Dim countSmall, countMedium, countLarge, countHuge, poreCount As Integer
        Dim fs As FileStream
        Dim x, y As Integer
        Dim poreIndex As Integer
        Dim result As Object = Nothing
        Dim poreValue As Double
        Dim poreX As Integer
        Dim NeighbourCount(img.Width, img.Height) As Double
        Dim poreY As Integer
        Dim circleRadius As Integer
        Dim PoreCandidates(img.Width, img.Height) As Double
        ReDim DepthMap(img.Width, img.Height)
        ReDim poreHist(15)
        Dim sumGrey As Double
        Dim areaSum As Integer
        Dim depthSum As Double
        Dim factor1_threshold As Double = 2.6
        searchRadius = 16
        Dim factor2_threshold As Double = 0.89

        fs = New FileStream(srcImgPoresStr, FileMode.Open, FileAccess.Read)
        ReDim srcFile(CInt(fs.Length))
        ReDim srcFileD(CInt(fs.Length))

        If fs.Read(srcFile, 0, Convert.ToInt32(fs.Length)) = 0 Then
            MsgBox("Cannot find file", , "Error encountered!") : Exit Function
        End If

        Dim volumeSum As Double
        Dim volumeThreshold As Integer
        Dim x_sub01, x_0, x_plus01, y_sub01, y_0, y_plus01, x_sub02, x_plus02, y_sub02, y_plus02 As Integer
        Dim i As Integer
        Dim regionX, regionY As Integer
        Dim cg, ch As Integer
        Dim sumDiffGrey As Double
        Dim R1110, R1100, R1111, R1101, case1110, case1100, case1111, case1101 As Double
        Dim mintFactor As Double
        Dim wxStart, wxEnd, wyStart, wyEnd As Integer
        Dim wx, wy As Integer
        Dim poreColor As Color
        Dim poreDepth, poreArea As Integer
        Dim poreGraph As Graphics
        Dim poreVolume As Integer
        Dim minValue As Object

        For i = 0 To CInt(fs.Length)
            srcFileD(i) = Convert.ToDouble(srcFile(i))
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                ' The destination-side row flip and the three-channel sum match pores, so GreyMap
                ' values and the divisor 27 mean the same thing here.
                ReflectiveMap(x, img.Height - 1 - y) = srcFileD(3 * (x + y * img.Width) + 54) + srcFileD(3 * (x + y * img.Width) + 55) + srcFileD(3 * (x + y * img.Width) + 56)
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                x_sub02 = x - 2
                x_sub01 = x - 1
                x_0 = x
                x_plus01 = x + 1
                x_plus02 = x + 2
                y_sub02 = y - 2
                y_sub01 = y - 1
                y_0 = y
                y_plus01 = y + 1
                y_plus02 = y + 2

                If x_sub02 < 0 Then x_sub02 = 0
                If x_sub01 < 0 Then x_sub01 = 0
                If y_sub02 < 0 Then y_sub02 = 0
                If y_sub01 < 0 Then y_sub01 = 0
                If x_plus01 > img.Width - 1 Then x_plus01 = img.Width - 1
                If x_plus02 > img.Width - 1 Then x_plus02 = img.Width - 1
                If y_plus01 > img.Height - 1 Then y_plus01 = img.Height - 1
                If y_plus02 > img.Height - 1 Then y_plus02 = img.Height - 1

                GreyMap(x, y) = ReflectiveMap(x_sub01, y_sub01) + ReflectiveMap(x_sub01, y_0) + ReflectiveMap(x_sub01, y_plus01) + _
                                ReflectiveMap(x_0, y_sub01) + ReflectiveMap(x_0, y_0) + ReflectiveMap(x_0, y_plus01) + _
                                ReflectiveMap(x_plus01, y_sub01) + ReflectiveMap(x_plus01, y_0) + ReflectiveMap(x_plus01, y_plus01)
            Next
        Next

        ReDim RegionSum(5, 3)
        ReDim RegionMean(5, 3)
        regionWidth = CInt(img.Width / 6)
        regionHeight = CInt(img.Height / 4)
        sumGrey = 0
        avgGrey = 0

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                regionX = CInt(Math.Floor(x / regionWidth))
                regionY = CInt(Math.Floor(y / regionHeight))
                If regionX > 5 Then regionX = 5
                If regionY > 3 Then regionY = 3
                RegionSum(regionX, regionY) += GreyMap(x, y)
                sumGrey += GreyMap(x, y)
            Next
        Next

        For cg = 0 To 5
            For ch = 0 To 3
                RegionMean(cg, ch) = RegionSum(cg, ch) / (regionWidth * regionHeight)
            Next
        Next

        avgGrey = sumGrey / (img.Height * img.Width)

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                xTemp = x - 8
                xSearchingTemp = x + 8
                yTemp = y - 8
                ySearchingTemp = y + 8
                If xTemp < 0 Then xTemp = 0
                If yTemp < 0 Then yTemp = 0
                If xSearchingTemp > img.Width - 1 Then xSearchingTemp = img.Width - 1
                If ySearchingTemp > img.Height - 1 Then ySearchingTemp = img.Height - 1

                R1110 = GreyMap(xTemp, yTemp)
                R1100 = GreyMap(xTemp, ySearchingTemp)
                R1111 = GreyMap(xSearchingTemp, yTemp)
                R1101 = GreyMap(xSearchingTemp, ySearchingTemp)
                case1110 = GreyMap(x, yTemp)
                case1100 = GreyMap(x, ySearchingTemp)
                case1111 = GreyMap(xTemp, y)
                case1101 = GreyMap(xSearchingTemp, y)

                mintFactor = 1.02
                regionX = CInt(Math.Floor(x / regionWidth))
                regionY = CInt(Math.Floor(y / regionHeight))
                If regionX > 5 Then regionX = 5
                If regionY > 3 Then regionY = 3
                If RegionMean(regionX, regionY) > 1.04 * avgGrey Then mintFactor = 1

                If R1110 > mintFactor * RegionMean(regionX, regionY) Then R1110 = mintFactor * RegionMean(regionX, regionY)
                If R1100 > mintFactor * RegionMean(regionX, regionY) Then R1100 = mintFactor * RegionMean(regionX, regionY)
                If R1111 > mintFactor * RegionMean(regionX, regionY) Then R1111 = mintFactor * RegionMean(regionX, regionY)
                If R1101 > mintFactor * RegionMean(regionX, regionY) Then R1101 = mintFactor * RegionMean(regionX, regionY)
                If case1110 > mintFactor * RegionMean(regionX, regionY) Then case1110 = mintFactor * RegionMean(regionX, regionY)
                If case1100 > mintFactor * RegionMean(regionX, regionY) Then case1100 = mintFactor * RegionMean(regionX, regionY)
                If case1111 > mintFactor * RegionMean(regionX, regionY) Then case1111 = mintFactor * RegionMean(regionX, regionY)
                If case1101 > mintFactor * RegionMean(regionX, regionY) Then case1101 = mintFactor * RegionMean(regionX, regionY)

                sumDiffGrey = R1110 + R1100 + R1111 + R1101 + case1110 + case1100 + case1111 + case1101
                SmoothMeanMap(x, y) = sumDiffGrey / 8
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                x_sub02 = x - 2
                x_0 = x
                x_plus02 = x + 2
                y_sub02 = y - 2
                y_0 = y
                y_plus02 = y + 2
                If x_sub02 < 0 Then x_sub02 = 0
                If y_sub02 < 0 Then y_sub02 = 0
                If x_plus02 > img.Width - 1 Then x_plus02 = img.Width - 1
                If y_plus02 > img.Height - 1 Then y_plus02 = img.Height - 1

                pCenter = GreyMap(x_0, y_0)
                pUp = GreyMap(x_0, y_sub02)
                pDown = GreyMap(x_0, y_plus02)
                pLeft = GreyMap(x_sub02, y_0)
                pRight = GreyMap(x_plus02, y_0)
                LapMap(x, y) = Math.Abs((pLeft + pRight + pUp + pDown - 4 * pCenter) * (SmoothMeanMap(x, y) / GreyMap(x, y)))
            Next
        Next

        candidateCount = 0
        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                regionX = CInt(Math.Floor(x / regionWidth))
                regionY = CInt(Math.Floor(y / regionHeight))
                If regionX > 5 Then regionX = 5
                If regionY > 3 Then regionY = 3
                ' The same two candidate tests as in pores apply: the Laplacian must reach 2.6
                ' times the region mean over 27, and the grey must be at most 89% of the
                ' background.
                If LapMap(x, y) >= factor1_threshold * RegionMean(regionX, regionY) / 27 And GreyMap(x, y) <= factor2_threshold * SmoothMeanMap(x, y) Then
                    PoreCandidates(x, y) = LapMap(x, y)
                    candidateCount += 1
                Else
                    LapMap(x, y) = 0
                    PoreCandidates(x, y) = 0
                End If
            Next
        Next

        For y = 0 To img.Height - 1
            For x = 0 To img.Width - 1
                NeighbourCount(x, y) = 0
                If PoreCandidates(x, y) > 0 Then
                    wyStart = y - searchRadius
                    wyEnd = y + searchRadius
                    wxStart = x - searchRadius
                    wxEnd = x + searchRadius
                    If wyStart < 0 Then wyStart = 0
                    If wxStart < 0 Then wxStart = 0
                    If wyEnd > img.Height - 1 Then wyEnd = img.Height - 1
                    If wxEnd > img.Width - 1 Then wxEnd = img.Width - 1

                    For wy = wyStart To wyEnd
                        For wx = wxStart To wxEnd
                            If LapMap(wx, wy) > 0 Then
                                NeighbourCount(x, y) += 1
                            End If
                            If GreyMap(wx, wy) > GreyMap(x, y) Then
                                PoreCandidates(wx, wy) = 0
                            End If
                            If GreyMap(wx, wy) = GreyMap(x, y) And (wx <> x And wy <> y) Then
                                PoreCandidates(wx, wy) = 0
                            End If
                        Next
                    Next
                End If
            Next
        Next

        poreCount = 0
        countSmall = 0
        countMedium = 0
        countLarge = 0
        countHuge = 0
        depthSum = 0
        areaSum = 0
        volumeSum = 0
        circleRadius = 0
        poreIndex = 1

        If candidateCount <= 1000 Then
            volumeThreshold = 150
        ElseIf candidateCount > 2000 Then
            volumeThreshold = CInt(200 + 100 * candidateCount / 3000)
        Else
            volumeThreshold = CInt(150 * candidateCount / 1000)
        End If

        For poreY = 2 To img.Height - 3
            For poreX = 2 To img.Width - 3
                If PoreCandidates(poreX, poreY) > 0 Then
                    minValue = GreyMap(poreX, poreY)
                    If minValue < 0.7 * SmoothMeanMap(poreX, poreY) Then
                        minValue = 0.7 * SmoothMeanMap(poreX, poreY)
                    End If
                    DepthMap(poreX, poreY) = (SmoothMeanMap(poreX, poreY) - minValue) / 27

                    If candidateCount <= 800 Then
                        poreArea = CInt(NeighbourCount(poreX, poreY))
                    Else
                        poreArea = CInt(NeighbourCount(poreX, poreY) * (800 / candidateCount))
                    End If
                    poreDepth = CInt(DepthMap(poreX, poreY))
                    poreVolume = poreDepth * poreArea
                    poreGraph = Graphics.FromImage(img)

                    ' Acceptance uses the same tests as pores: volume at least the
                    ' candidate-dependent threshold, volume above 200, and depth above 15.
                    If poreVolume >= volumeThreshold And poreVolume > 200 And poreDepth > 15 Then
                        depthSum += poreDepth
                        areaSum += poreArea
                        volumeSum += poreDepth * poreArea

                        If poreArea <= 20 Then
                            circleRadius = 3
                        ElseIf poreArea > 20 And poreArea <= 30 Then
                            circleRadius = 5
                        ElseIf poreArea > 30 And poreArea <= 50 Then
                            circleRadius = 7
                        ElseIf poreArea > 50 Then
                            circleRadius = 8
                        End If

                        ' The bands do not overlap, so each accepted spot is counted once.
                        ' poreColor records the band colour, but nothing is drawn.
                        If poreVolume <= 400 Then
                            countSmall += 1
                            poreColor = Color.GreenYellow
                            poreCount += 1
                        End If
                        If poreVolume > 400 And poreVolume <= 650 Then
                            countMedium += 1
                            poreColor = Color.Yellow
                            poreCount += 1
                        End If
                        If poreVolume > 650 And poreVolume <= 900 Then
                            countLarge += 1
                            poreColor = Color.HotPink
                            poreCount += 1
                        End If
                        If poreVolume > 900 Then
                            countHuge += 1
                            poreColor = Color.Red
                            poreCount += 1
                        End If
                    End If
                End If
            Next
        Next

        ' With no accepted spots the divisor becomes 1 and both averages come out as 0.
        poreDivisor = poreCount
        If poreDivisor = 0 Then poreDivisor = 1
        avgArea = areaSum / poreDivisor
        avgDepth = depthSum / poreDivisor

        Array.Clear(ReflectiveMap, 0, img.Width * img.Height)
        Array.Clear(GreyMap, 0, img.Width * img.Height)
        Array.Clear(SmoothMeanMap, 0, img.Width * img.Height)
        Array.Clear(LapMap, 0, img.Width * img.Height)
        Array.Clear(NeighbourCount, 0, img.Width * img.Height)
        Array.Clear(PoreCandidates, 0, img.Width * img.Height)
        Array.Clear(DepthMap, 0, img.Width * img.Height)

        ' When spots exist, count times average area times average depth equals the area sum times
        ' the depth sum divided by the count. For example, 50 spots with areas summing to 1000 and
        ' depths summing to 1000 give 20 * 20 * 50 = 20000. With no spots the result is 0.
        poreValue = poreCount * avgArea * avgDepth
        Return poreValue
    End Function
#End Region


End Module
