Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Dim GridEX1_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEX2_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.c1ChartFollowUpProfile.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleC" & _
            "ollection><NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None" & _
            ",White,1;"" /><NamedStyle Name=""Legend"" ParentName=""Legend.default"" StyleData=""" & _
            "AlignHorz=Center;AlignVert=Top;"" /><NamedStyle Name=""Footer"" ParentName=""Contr" & _
            "ol"" StyleData=""Border=None,White,1;"" /><NamedStyle Name=""Area"" ParentName=""Area" & _
            ".default"" /><NamedStyle Name=""Control"" ParentName=""Control.default"" StyleData=""" & _
            "ForeColor=SandyBrown;BackColor=White;Font=Arial, 8.25pt, style=Bold;"" /><NamedSt" & _
            "yle Name=""AxisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Cent" & _
            "er;AlignVert=Bottom;"" /><NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""" & _
            "Rotation=Rotate270;AlignHorz=Near;AlignVert=Center;"" /><NamedStyle Name=""LabelS" & _
            "tyleDefault"" ParentName=""LabelStyleDefault.default"" /><NamedStyle Name=""Legend" & _
            ".default"" ParentName=""Control"" StyleData=""Border=None,White,1;Wrap=False;Alig" & _
            "nVert=Top;"" /><NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control" & _
            """ StyleData=""Border=None,White,1;BackColor=Transparent;"" /><NamedStyle Name=" & _
            """Header"" ParentName=""Control"" StyleData=""ForeColor=Highlight;Border=None,Whi" & _
            "te,1;Font=Arial, 12pt, style=Bold;"" /><NamedStyle Name=""Control.default"" Paren" & _
            "tName="""" StyleData=""ForeColor=ControlText;Border=None,White,1;BackColor=Control;" & _
            """ /><NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;A" & _
            "lignHorz=Far;AlignVert=Center;"" /><NamedStyle Name=""Area.default"" ParentName=""" & _
            "Control"" StyleData=""Border=None,White,1;AlignVert=Top;"" /></StyleCollection><C" & _
            "hartGroupsCollection><ChartGroup Name=""Group1"" ChartType=""Pie""><DataSerializer " & _
            "DefaultSet=""True""><DataSeriesCollection><DataSeriesSerializer><LineStyle Color=""" & _
            "YellowGreen"" /><SymbolStyle Color=""Coral"" Shape=""Box"" /><SeriesLabel>Completed<" & _
            "/SeriesLabel><X>1</X><Y>50</Y><DataTypes>Single;Single;Double;Double;Double</Data" & _
            "Types></DataSeriesSerializer><DataSeriesSerializer><LineStyle Color=""Khaki"" /><S" & _
            "ymbolStyle Color=""CornflowerBlue"" Shape=""Dot"" /><SeriesLabel>Need Follow-Up</Se" & _
            "riesLabel><X>1</X><Y>50</Y><DataTypes>Single;Single;Double;Double;Double</DataTyp" & _
            "es></DataSeriesSerializer></DataSeriesCollection></DataSerializer></ChartGroup><C" & _
            "hartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection>" & _
            "<Header Compass=""North"" Visible=""False""><Text>Follow-Up Profile</Text></Header" & _
            "><Footer Compass=""South"" Visible=""False"" /><Legend Compass=""East"" Visible=""Tru" & _
            "e"" Orientation=""Vertical""><Text>Follow-Up Profile</Text></Legend><ChartArea />" & _
            "<Axes><Axis Max=""5"" Min=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" A" & _
            "utoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""South""><GridMajor Visib" & _
            "le=""True"" /></Axis><Axis Max=""25"" Min=""6"" UnitMajor=""5"" UnitMinor=""2.5"" AutoM" & _
            "ajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""West""><Gr" & _
            "idMajor Visible=""True"" /></Axis><Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=" & _
            """0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=" & _
            """East"" /></Axes></Chart2DPropBag>"
        Me.c1ChartFollowUpProfile.Size = New System.Drawing.Size(350, 200)
        Me.c1ChartFollowUpProfile.TabIndex = 1
        Me.c1ChartCertifiedProducts.BackColor = System.Drawing.Color.White
        Me.c1ChartCertifiedProducts.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.c1ChartCertifiedProducts.ForeColor = System.Drawing.Color.SandyBrown
        Me.c1ChartCertifiedProducts.Location = New System.Drawing.Point(-10, -15)
        Me.c1ChartCertifiedProducts.Name = "c1ChartCertifiedProducts"
        Me.c1ChartCertifiedProducts.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection" & _
            "><NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,W" & _
            "hite,1;AlignVert=Top;"" /><NamedStyle Name=""Control"" ParentName=""Control.defaul" & _
            "t"" StyleData=""ForeColor=SandyBrown;BackColor=White;Font=Arial, 8.25pt, style=Bo" & _
            "ld;"" /><NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate9" & _
            "0;AlignHorz=Far;AlignVert=Center;"" /><NamedStyle Name=""Footer"" ParentName=""Cont" & _
            "rol"" StyleData=""Border=None,White,1;"" /><NamedStyle Name=""Header"" ParentName=""" & _
            "Control"" StyleData=""ForeColor=Highlight;Border=None,White,1;Font=Arial, 12pt, " & _
            "style=Bold;"" /><NamedStyle Name=""Legend"" ParentName=""Legend.default"" /><NamedS" & _
            "tyle Name=""Area"" ParentName=""Area.default"" /><NamedStyle Name=""LabelStyleDefau" & _
            "lt"" ParentName=""LabelStyleDefault.default"" /><NamedStyle Name=""LabelStyleDefau" & _
            "lt.default"" ParentName=""Control"" StyleData=""Border=None,White,1;BackColor=Tra" & _
            "nsparent;"" /><NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=" & _
            "None,White,1;"" /><NamedStyle Name=""Control.default"" ParentName="""" StyleData=""F" & _
            "oreColor=ControlText;Border=None,White,1;BackColor=Control;"" /><NamedStyle Name" & _
            "=""Legend.default"" ParentName=""Control"" StyleData=""Border=None,White,1;Wrap=Fa" & _
            "lse;AlignVert=Top;"" /><NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Ro" & _
            "tation=Rotate270;ForeColor=SandyBrown;AlignHorz=Near;Font=Arial, 8.25pt, style=B" & _
            "old;AlignVert=Center;"" /><NamedStyle Name=""AxisX"" ParentName=""Area"" StyleData=""" & _
            "ForeColor=SandyBrown;AlignHorz=Near;Rotation=Rotate0;Font=Arial, 8.25pt, style=B" & _
            "old;AlignVert=Bottom;"" /></StyleCollection><ChartGroupsCollection><ChartGroup Nam" & _
            "e=""Group1"" ChartType=""Bar"" Bar=""ClusterOverlap=95,ClusterWidth=60"" Use3D=""False" & _
            """><DataSerializer DefaultSet=""True""><DataSeriesCollection><DataSeriesSerializer" & _
            "><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""Coral"" Shape=""Box"" /><Se" & _
            "riesLabel>series 0</SeriesLabel><X>1</X><Y>10</Y><DataTypes>Single;Single;Double;" & _
            "Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineStyle " & _
            "Color=""232, 219, 166"" /><SymbolStyle Color=""CornflowerBlue"" Shape=""Dot"" /><Seri" & _
            "esLabel>series 1</SeriesLabel><X>2</X><Y>10</Y><DataTypes>Single;Single;Double;Do" & _
            "uble;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineStyle Co" & _
            "lor=""232, 219, 166"" /><SymbolStyle Color=""Cornsilk"" Shape=""Tri"" /><SeriesLabel>s" & _
            "eries 2</SeriesLabel><X>3</X><Y>10</Y><DataTypes>Single;Single;Double;Double;Dou" & _
            "ble</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineStyle Color=""23" & _
            "2, 219, 166"" /><SymbolStyle Color=""Crimson"" Shape=""Diamond"" /><SeriesLabel>serie" & _
            "s 3</SeriesLabel><X>4</X><Y>10</Y><DataTypes>Single;Single;Double;Double;Double</" & _
            "DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineStyle Color=""232, 21" & _
            "9, 166"" /><SymbolStyle Color=""Cyan"" Shape=""InvertedTri"" /><SeriesLabel>series 4<" & _
            "/SeriesLabel><X>5</X><Y>10</Y><DataTypes>Single;Single;Double;Double;Double</Data" & _
            "Types></DataSeriesSerializer></DataSeriesCollection></DataSerializer></ChartGroup" & _
            "><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></ChartGroupsCollection" & _
            "><Header Compass=""North"" SizeDefault=""-1, 15"" Visible=""False""><Text>Total Prof" & _
            "iles</Text></Header><Footer Compass=""South"" Visible=""False"" /><Legend Compass=""" & _
            "East"" Visible=""False"" /><ChartArea /><Axes><Axis Max=""6"" Min=""0"" UnitMajor=""1"" " & _
            "UnitMinor=""1"" AutoMajor=""False"" AutoMinor=""False"" AutoMax=""False"" AutoMin=""Fal" & _
            "se"" TickLabels=""High"" AnnoMethod=""ValueLabels"" _onTop=""-1"" Compass=""South""><G" & _
            "ridMajor Visible=""True"" Spacing=""1"" /><ValueLabels><ValueLabel Text=""Month 1"" " & _
            "Value=""1"" /><ValueLabel Text=""Month 2"" Value=""2"" /><ValueLabel Text=""Month 3"" " & _
            "Value=""3"" /><ValueLabel Text=""Month 4"" Value=""4"" /><ValueLabel Text=""Month 5"" " & _
            "Value=""5"" /></ValueLabels></Axis><Axis Max=""10"" Min=""0"" UnitMajor=""2"" UnitMin" & _
            "or=""1"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""False"" _onTo" & _
            "p=""-1"" Compass=""West""><Text>Number of Profiles</Text><GridMajor Visible=""True""" & _
            " Spacing=""2"" /></Axis><Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMa" & _
            "jor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" /></A" & _
            "xes></Chart2DPropBag>"
        Me.c1ChartCertifiedProducts.Size = New System.Drawing.Size(573, 190)
        Me.c1ChartCertifiedProducts.TabIndex = 5
        Me.c1ChartConversionRate.BackColor = System.Drawing.Color.White
        Me.c1ChartConversionRate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.c1ChartConversionRate.ForeColor = System.Drawing.Color.SandyBrown
        Me.c1ChartConversionRate.Location = New System.Drawing.Point(111, -15)
        Me.c1ChartConversionRate.Name = "c1ChartConversionRate"
        Me.c1ChartConversionRate.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,White,1;""" & _
            " /><NamedStyle Name=""Legend"" ParentName=""Legend.default"" StyleData=""AlignHorz=" & _
            "Center;AlignVert=Top;"" /><NamedStyle Name=""Footer"" ParentName=""Control"" StyleDa" & _
            "ta=""Border=None,White,1;"" /><NamedStyle Name=""Area"" ParentName=""Area.default"" />" & _
            "<NamedStyle Name=""Control"" ParentName=""Control.default"" StyleData=""ForeColor=S" & _
            "andyBrown;BackColor=White;Font=Arial, 8.25pt, style=Bold;"" /><NamedStyle Name=""A" & _
            "xisX"" ParentName=""Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=" & _
            "Bottom;"" /><NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Rota" & _
            "te270;AlignHorz=Near;AlignVert=Center;"" /><NamedStyle Name=""LabelStyleDefault"" P" & _
            "arentName=""LabelStyleDefault.default"" /><NamedStyle Name=""Legend.default"" Paren" & _
            "tName=""Control"" StyleData=""Border=None,White,1;Wrap=False;AlignVert=Top;"" /><Na" & _
            "medStyle Name=""LabelStyleDefault.default"" ParentName=""Control"" StyleData=""Borde" & _
            "r=None,White,1;BackColor=Transparent;"" /><NamedStyle Name=""Header"" ParentName=""C" & _
            "ontrol"" StyleData=""ForeColor=Highlight;Border=None,White,1;Font=Arial, 12pt, st" & _
            "yle=Bold;"" /><NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeC" & _
            "olor=ControlText;Border=None,White,1;BackColor=Control;"" /><NamedStyle Name=""Axi" & _
            "sY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;AlignHorz=Far;AlignVert=Cent" & _
            "er;"" /><NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=" & _
            "None,White,1;AlignVert=Top;"" /></StyleCollection><ChartGroupsCollection><ChartGr" & _
            "oup Name=""Group1"" ChartType=""Pie""><DataSerializer DefaultSet=""True""><DataSerie" & _
            "sCollection><DataSeriesSerializer><LineStyle Color=""YellowGreen"" /><SymbolStyle C" & _
            "olor=""Coral"" Shape=""Box"" /><SeriesLabel>Completed</SeriesLabel><X>1</X><Y>50</Y>" & _
            "<DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer><" & _
            "DataSeriesSerializer><LineStyle Color=""Khaki"" /><SymbolStyle Color=""CornflowerB" & _
            "lue"" Shape=""Dot"" /><SeriesLabel>Need Follow-Up</SeriesLabel><X>1</X><Y>50</Y><Da" & _
            "taTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer></Dat" & _
            "aSeriesCollection></DataSerializer></ChartGroup><ChartGroup Name=""Group2""><DataS" & _
            "erializer /></ChartGroup></ChartGroupsCollection><Header Compass=""North"" Visible" & _
            "=""False""><Text>Follow-Up Profile</Text></Header><Footer Compass=""South"" Visible" & _
            "=""False"" /><Legend Compass=""East"" Visible=""True"" Orientation=""Vertical""><Text>" & _
            "Conversion Rate</Text></Legend><ChartArea Elevation=""5"" /><Axes><Axis Max=""5"" Min" & _
            "=""1"" UnitMajor=""1"" UnitMinor=""0.5"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""" & _
            "True"" AutoMin=""True"" Compass=""South""><GridMajor Visible=""True"" /></Axis><Axis " & _
            "Max=""25"" Min=""6"" UnitMajor=""5"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""Tr" & _
            "ue"" AutoMax=""True"" AutoMin=""True"" Compass=""West""><GridMajor Visible=""True"" /><" & _
            "/Axis><Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoM" & _
            "inor=""True"" AutoMax=""True"" AutoMin=""True"" Compass=""East"" /></Axes></Chart2DPr" & _
            "opBag>"
        Me.c1ChartConversionRate.Size = New System.Drawing.Size(350, 200)
        Me.c1ChartConversionRate.TabIndex = 54
        Me.c1ChartOrdered.BackColor = System.Drawing.Color.White
        Me.c1ChartOrdered.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.c1ChartOrdered.ForeColor = System.Drawing.Color.SandyBrown
        Me.c1ChartOrdered.Location = New System.Drawing.Point(-10, -15)
        Me.c1ChartOrdered.Name = "c1ChartOrdered"
        Me.c1ChartOrdered.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Wh" & _
            "ite,1;AlignVert=Top;"" /><NamedStyle Name=""Control"" ParentName=""Control.default""" & _
            " StyleData=""ForeColor=SandyBrown;BackColor=White;Font=Arial, 8.25pt, style=Bold;""" & _
            " /><NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;Ali" & _
            "gnHorz=Far;AlignVert=Center;"" /><NamedStyle Name=""Footer"" ParentName=""Control"" " & _
            "StyleData=""Border=None,White,1;"" /><NamedStyle Name=""Header"" ParentName=""Contro" & _
            "l"" StyleData=""ForeColor=Highlight;Border=None,White,1;Font=Arial, 12pt, style=B" & _
            "old;"" /><NamedStyle Name=""Legend"" ParentName=""Legend.default"" /><NamedStyle Na" & _
            "me=""Area"" ParentName=""Area.default"" /><NamedStyle Name=""LabelStyleDefault"" Pa" & _
            "rentName=""LabelStyleDefault.default"" /><NamedStyle Name=""LabelStyleDefault.defa" & _
            "ult"" ParentName=""Control"" StyleData=""Border=None,Control,1;BackColor=Transpare" & _
            "nt;"" /><NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,W" & _
            "hite,1;"" /><NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColo" & _
            "r=ControlText;Border=None,White,1;BackColor=Control;"" /><NamedStyle Name=""Legend" & _
            ".default"" ParentName=""Control"" StyleData=""Border=None,White,1;Wrap=False;Alig" & _
            "nVert=Top;"" /><NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Ro" & _
            "tate270;AlignHorz=Near;AlignVert=Center;"" /><NamedStyle Name=""AxisX"" ParentName=" & _
            """Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" /></Styl" & _
            "eCollection><ChartGroupsCollection><ChartGroup Name=""Group1"" ChartType=""Bar"" Bar" & _
            "=""ClusterOverlap=95,ClusterWidth=100""><DataSerializer DefaultSet=""True""><DataSe" & _
            "riesCollection><DataSeriesSerializer><LineStyle Color=""232, 219, 166"" /><SymbolSt" & _
            "yle Color=""Coral"" Shape=""Box"" /><SeriesLabel>series 0</SeriesLabel><X>1</X><Y>10" & _
            "</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializ" & _
            "er><DataSeriesSerializer><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""" & _
            "CornflowerBlue"" Shape=""Dot"" /><SeriesLabel>series 1</SeriesLabel><X>2</X><Y>10</" & _
            "Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer" & _
            "><DataSeriesSerializer><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""Co" & _
            "rnsilk"" Shape=""Tri"" /><SeriesLabel>series 2</SeriesLabel><X>3</X><Y>10</Y><DataT" & _
            "ypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer><DataSer" & _
            "iesSerializer><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""Crimson"" Sh" & _
            "ape=""Diamond"" /><SeriesLabel>series 3</SeriesLabel><X>4</X><Y>10</Y><DataTypes>Si" & _
            "ngle;Single;Double;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSer" & _
            "ializer><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""Cyan"" Shape=""Inve" & _
            "rtedTri"" /><SeriesLabel>series 4</SeriesLabel><X>5</X><Y>10</Y><DataTypes>Single;S" & _
            "ingle;Double;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerialize" & _
            "r><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkBlue"" Shape=""Star"" " & _
            "/><SeriesLabel>series 5</SeriesLabel><X>6</X><Y>10</Y><DataTypes>Single;Single;Dou" & _
            "ble;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineSt" & _
            "yle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkCyan"" Shape=""VerticalLine"" " & _
            "/><SeriesLabel>series 6</SeriesLabel><X>7</X><Y>10</Y><DataTypes>Single;Single;Dou" & _
            "ble;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineSt" & _
            "yle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkGoldenrod"" Shape=""Horizonta" & _
            "lLine"" /><SeriesLabel>series 7</SeriesLabel><X>8</X><Y>10</Y><DataTypes>Single;Si" & _
            "ngle;Double;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer" & _
            "><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkGray"" Shape=""Cross""" & _
            " /><SeriesLabel>series 8</SeriesLabel><X>9</X><Y>10</Y><DataTypes>Single;Single;Do" & _
            "uble;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineS" & _
            "tyle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkGreen"" Shape=""DiagCross"" /" & _
            "><SeriesLabel>series 9</SeriesLabel><X>10</X><Y>10</Y><DataTypes>Single;Single;Dou" & _
            "ble;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineSt" & _
            "yle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkKhaki"" Shape=""Circle"" /><Se" & _
            "riesLabel>series 10</SeriesLabel><X>11</X><Y>10</Y><DataTypes>Single;Single;Double" & _
            ";Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineStyle " & _
            "Color=""232, 219, 166"" /><SymbolStyle Color=""DarkMagenta"" Shape=""Square"" /><Serie" & _
            "sLabel>series 11</SeriesLabel><X>12</X><Y>10</Y><DataTypes>Single;Single;Double;Do" & _
            "uble;Double</DataTypes></DataSeriesSerializer></DataSeriesCollection></DataSeriali" & _
            "zer></ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></Char" & _
            "tGroupsCollection><Header Compass=""North"" SizeDefault=""-1, 15"" Visible=""False"">" & _
            "<Text>Total Profiles</Text></Header><Footer Compass=""South"" Visible=""False"" /><Le" & _
            "gend Compass=""East"" Visible=""False"" /><ChartArea /><Axes><Axis Max=""13"" Min=""0""" & _
            " AnnotationRotation=""30"" UnitMajor=""1"" UnitMinor=""1"" AutoMajor=""False"" AutoMino" & _
            "r=""False"" AutoMax=""False"" AutoMin=""False"" AnnoMethod=""ValueLabels"" _onTop=""-1" & _
            """ Compass=""South""><GridMajor Visible=""True"" /><ValueLabels><ValueLabel Text=""M" & _
            "onth 1"" Value=""1"" /><ValueLabel Text=""Month 2"" Value=""2"" /><ValueLabel Text=""Mo" & _
            "nth 3"" Value=""3"" /><ValueLabel Text=""Month 4"" Value=""4"" /><ValueLabel Text=""Mo" & _
            "nth 5"" Value=""5"" /><ValueLabel Text=""Month 6"" Value=""6"" /><ValueLabel Text=""Mo" & _
            "nth 7"" Value=""7"" /><ValueLabel Text=""Month 8"" Value=""8"" /><ValueLabel Text=""Mo" & _
            "nth 9"" Value=""9"" /><ValueLabel Text=""Month 10"" Value=""10"" /><ValueLabel Text=" & _
            """Month 11"" Value=""11"" /><ValueLabel Text=""Month 12"" Value=""12"" /></ValueLabel" & _
            "s></Axis><Axis Max=""10"" Min=""0"" UnitMajor=""2"" UnitMinor=""1"" AutoMajor=""True""" & _
            " AutoMinor=""True"" AutoMax=""True"" AutoMin=""False"" Compass=""West""><Text>Number " & _
            "of Profiles</Text><GridMajor Visible=""True"" /></Axis><Axis Max=""0"" Min=""0"" Unit" & _
            "Major=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoM" & _
            "in=""True"" Compass=""East"" /></Axes></Chart2DPropBag>"
        Me.c1ChartOrdered.Size = New System.Drawing.Size(573, 200)
        Me.c1ChartOrdered.TabIndex = 2
        Me.c1ChartTotalProfiles.BackColor = System.Drawing.Color.White
        Me.c1ChartTotalProfiles.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.c1ChartTotalProfiles.ForeColor = System.Drawing.Color.SandyBrown
        Me.c1ChartTotalProfiles.Location = New System.Drawing.Point(-10, -15)
        Me.c1ChartTotalProfiles.Name = "c1ChartTotalProfiles"
        Me.c1ChartTotalProfiles.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""1.0.20071.17032""><StyleCollection>" & _
            "<NamedStyle Name=""Area.default"" ParentName=""Control"" StyleData=""Border=None,Wh" & _
            "ite,1;AlignVert=Top;"" /><NamedStyle Name=""Control"" ParentName=""Control.default""" & _
            " StyleData=""ForeColor=SandyBrown;BackColor=White;Font=Arial, 8.25pt, style=Bold;""" & _
            " /><NamedStyle Name=""AxisY2"" ParentName=""Area"" StyleData=""Rotation=Rotate90;Ali" & _
            "gnHorz=Far;AlignVert=Center;"" /><NamedStyle Name=""Footer"" ParentName=""Control"" " & _
            "StyleData=""Border=None,White,1;"" /><NamedStyle Name=""Header"" ParentName=""Contro" & _
            "l"" StyleData=""ForeColor=Highlight;Border=None,White,1;Font=Arial, 12pt, style=B" & _
            "old;"" /><NamedStyle Name=""Legend"" ParentName=""Legend.default"" /><NamedStyle Na" & _
            "me=""Area"" ParentName=""Area.default"" /><NamedStyle Name=""LabelStyleDefault"" Pa" & _
            "rentName=""LabelStyleDefault.default"" /><NamedStyle Name=""LabelStyleDefault.defa" & _
            "ult"" ParentName=""Control"" StyleData=""Border=None,Control,1;BackColor=Transpare" & _
            "nt;"" /><NamedStyle Name=""PlotArea"" ParentName=""Area"" StyleData=""Border=None,W" & _
            "hite,1;"" /><NamedStyle Name=""Control.default"" ParentName="""" StyleData=""ForeColo" & _
            "r=ControlText;Border=None,White,1;BackColor=Control;"" /><NamedStyle Name=""Legend" & _
            ".default"" ParentName=""Control"" StyleData=""Border=None,White,1;Wrap=False;Alig" & _
            "nVert=Top;"" /><NamedStyle Name=""AxisY"" ParentName=""Area"" StyleData=""Rotation=Ro" & _
            "tate270;AlignHorz=Near;AlignVert=Center;"" /><NamedStyle Name=""AxisX"" ParentName=" & _
            """Area"" StyleData=""Rotation=Rotate0;AlignHorz=Center;AlignVert=Bottom;"" /></Styl" & _
            "eCollection><ChartGroupsCollection><ChartGroup Name=""Group1"" ChartType=""Bar"" Bar" & _
            "=""ClusterOverlap=95,ClusterWidth=100""><DataSerializer DefaultSet=""True""><DataSe" & _
            "riesCollection><DataSeriesSerializer><LineStyle Color=""232, 219, 166"" /><SymbolSt" & _
            "yle Color=""Coral"" Shape=""Box"" /><SeriesLabel>series 0</SeriesLabel><X>1</X><Y>10" & _
            "</Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializ" & _
            "er><DataSeriesSerializer><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""" & _
            "CornflowerBlue"" Shape=""Dot"" /><SeriesLabel>series 1</SeriesLabel><X>2</X><Y>10</" & _
            "Y><DataTypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer" & _
            "><DataSeriesSerializer><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""Co" & _
            "rnsilk"" Shape=""Tri"" /><SeriesLabel>series 2</SeriesLabel><X>3</X><Y>10</Y><DataT" & _
            "ypes>Single;Single;Double;Double;Double</DataTypes></DataSeriesSerializer><DataSer" & _
            "iesSerializer><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""Crimson"" Sh" & _
            "ape=""Diamond"" /><SeriesLabel>series 3</SeriesLabel><X>4</X><Y>10</Y><DataTypes>Si" & _
            "ngle;Single;Double;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSer" & _
            "ializer><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""Cyan"" Shape=""Inve" & _
            "rtedTri"" /><SeriesLabel>series 4</SeriesLabel><X>5</X><Y>10</Y><DataTypes>Single;S" & _
            "ingle;Double;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerialize" & _
            "r><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkBlue"" Shape=""Star"" " & _
            "/><SeriesLabel>series 5</SeriesLabel><X>6</X><Y>10</Y><DataTypes>Single;Single;Dou" & _
            "ble;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineSt" & _
            "yle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkCyan"" Shape=""VerticalLine"" " & _
            "/><SeriesLabel>series 6</SeriesLabel><X>7</X><Y>10</Y><DataTypes>Single;Single;Dou" & _
            "ble;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineSt" & _
            "yle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkGoldenrod"" Shape=""Horizonta" & _
            "lLine"" /><SeriesLabel>series 7</SeriesLabel><X>8</X><Y>10</Y><DataTypes>Single;Si" & _
            "ngle;Double;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer" & _
            "><LineStyle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkGray"" Shape=""Cross""" & _
            " /><SeriesLabel>series 8</SeriesLabel><X>9</X><Y>10</Y><DataTypes>Single;Single;Do" & _
            "uble;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineS" & _
            "tyle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkGreen"" Shape=""DiagCross"" /" & _
            "><SeriesLabel>series 9</SeriesLabel><X>10</X><Y>10</Y><DataTypes>Single;Single;Dou" & _
            "ble;Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineSt" & _
            "yle Color=""232, 219, 166"" /><SymbolStyle Color=""DarkKhaki"" Shape=""Circle"" /><Se" & _
            "riesLabel>series 10</SeriesLabel><X>11</X><Y>10</Y><DataTypes>Single;Single;Double" & _
            ";Double;Double</DataTypes></DataSeriesSerializer><DataSeriesSerializer><LineStyle " & _
            "Color=""232, 219, 166"" /><SymbolStyle Color=""DarkMagenta"" Shape=""Square"" /><Serie" & _
            "sLabel>series 11</SeriesLabel><X>12</X><Y>10</Y><DataTypes>Single;Single;Double;Do" & _
            "uble;Double</DataTypes></DataSeriesSerializer></DataSeriesCollection></DataSeriali" & _
            "zer></ChartGroup><ChartGroup Name=""Group2""><DataSerializer /></ChartGroup></Char" & _
            "tGroupsCollection><Header Compass=""North"" SizeDefault=""-1, 15"" Visible=""False"">" & _
            "<Text>Total Profiles</Text></Header><Footer Compass=""South"" Visible=""False"" /><Le" & _
            "gend Compass=""East"" Visible=""False"" /><ChartArea /><Axes><Axis Max=""13"" Min=""0""" & _
            " AnnotationRotation=""30"" UnitMajor=""1"" UnitMinor=""1"" AutoMajor=""False"" AutoMino" & _
            "r=""False"" AutoMax=""False"" AutoMin=""False"" AnnoMethod=""ValueLabels"" _onTop=""-1" & _
            """ Compass=""South""><GridMajor Visible=""True"" /><ValueLabels><ValueLabel Text=""M" & _
            "onth 1"" Value=""1"" /><ValueLabel Text=""Month 2"" Value=""2"" /><ValueLabel Text=""Mo" & _
            "nth 3"" Value=""3"" /><ValueLabel Text=""Month 4"" Value=""4"" /><ValueLabel Text=""Mo" & _
            "nth 5"" Value=""5"" /><ValueLabel Text=""Month 6"" Value=""6"" /><ValueLabel Text=""Mo" & _
            "nth 7"" Value=""7"" /><ValueLabel Text=""Month 8"" Value=""8"" /><ValueLabel Text=""Mo" & _
            "nth 9"" Value=""9"" /><ValueLabel Text=""Month 10"" Value=""10"" /><ValueLabel Text=" & _
            """Month 11"" Value=""11"" /><ValueLabel Text=""Month 12"" Value=""12"" /></ValueLabel" & _
            "s></Axis><Axis Max=""10"" Min=""0"" UnitMajor=""2"" UnitMinor=""1"" AutoMajor=""True""" & _
            " AutoMinor=""True"" AutoMax=""True"" AutoMin=""False"" Compass=""West""><Text>Number " & _
            "of Profiles</Text><GridMajor Visible=""True"" /></Axis><Axis Max=""0"" Min=""0"" Unit" & _
            "Major=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoM" & _
            "in=""True"" Compass=""East"" /></Axes></Chart2DPropBag>"
        Me.c1ChartTotalProfiles.Size = New System.Drawing.Size(573, 200)
        Me.c1ChartTotalProfiles.TabIndex = 0
        Me.GridEX1.AllowColumnDrag = False
        Me.GridEX1.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.GridEX1.DataMember = "Customer"
        Me.GridEX1.DataSource = Me.Customer_ds
        GridEX1_Layout_0.LayoutString = "<GridEXLayoutData><RootTable><Caption>Customer</Caption><CellLayoutMode>UseColumnS" & _
            "ets</CellLayoutMode><ColumnSets Collection=""true""><ColumnSet0 ID=""""><ColumnCo" & _
            "unt>6</ColumnCount><Position>0</Position><ColumnWidth0>115</ColumnWidth0><Column" & _
            "Width1>108</ColumnWidth1><ColumnWidth2>121</ColumnWidth2><ColumnWidth3>73</Column" & _
            "Width3><ColumnWidth4>104</ColumnWidth4><ColumnWidth5>34</ColumnWidth5><EntriesCou" & _
            "nt>6</EntriesCount><ColIndex0>2</ColIndex0><Row0>0</Row0><Col0>0</Col0><RowSpan0>" & _
            "1</RowSpan0><ColSpan0>1</ColSpan0><ColIndex1>3</ColIndex1><Row1>0</Row1><Col1>1</" & _
            "Col1><RowSpan1>1</RowSpan1><ColSpan1>1</ColSpan1><ColIndex2>4</ColIndex2><Row2>0<" & _
            "/Row2><Col2>2</Col2><RowSpan2>1</RowSpan2><ColSpan2>1</ColSpan2><ColIndex3>5</Col" & _
            "Index3><Row3>0</Row3><Col3>3</Col3><RowSpan3>1</RowSpan3><ColSpan3>1</ColSpan3><C" & _
            "olIndex4>6</ColIndex4><Row4>0</Row4><Col4>4</Col4><RowSpan4>1</RowSpan4><ColSpan4" & _
            ">1</ColSpan4><ColIndex5>7</ColIndex5><Row5>0</Row5><Col5>5</Col5><RowSpan5>1</Row" & _
            "Span5><ColSpan5>1</ColSpan5></ColumnSet0></ColumnSets><Columns Collection=""true"">" & _
            "<Column0 ID=""UUID""><Caption>UUID</Caption><TypeNameEmptyStringValue>System.Stri" & _
            "ng</TypeNameEmptyStringValue><EmptyStringValue /><DataMember>UUID</DataMember><Ke" & _
            "y>UUID</Key><Position>0</Position></Column0><Column1 ID=""ID""><Caption>ID</Captio" & _
            "n><TypeNameEmptyStringValue>NULL</TypeNameEmptyStringValue><EmptyStringValue /><D" & _
            "ataMember>ID</DataMember><Key>ID</Key><Position>1</Position></Column1><Column2 ID" & _
            "=""Name""><Caption>Name</Caption><DataMember>Name</DataMember><EditType>NoEdit</Ed" & _
            "itType><Key>Name</Key><Position>2</Position><Width>115</Width></Column2><Column3" & _
            " ID=""Phone""><Caption>Phone</Caption><DataMember>Phone</DataMember><EditType>NoEd" & _
            "it</EditType><Key>Phone</Key><Position>3</Position><Width>108</Width></Column3><" & _
            "Column4 ID=""Date""><Bound>False</Bound><Caption>Profile Date</Caption><EditType>" & _
            "NoEdit</EditType><FormatString>d</FormatString><Key>Date</Key><Position>4</Positi" & _
            "on><Width>121</Width></Column4><Column5 ID=""# Profiles""><Bound>False</Bound><Ca" & _
            "ption># Profiles</Caption><EditType>NoEdit</EditType><Key># Profiles</Key><Positi" & _
            "on>5</Position><Width>73</Width></Column5><Column6 ID=""StarRanking""><Bound>False" & _
            "</Bound><BoundImageMaskColor>White</BoundImageMaskColor><Caption>Rating</Caption>" & _
            "<ColumnType>Image</ColumnType><EditType>NoEdit</EditType><ImageSize>10, 10</Image" & _
            "Size><Key>StarRanking</Key><Position>6</Position><Width>104</Width></Column6><Col" & _
            "umn7 ID=""SelectionBox""><Bound>False</Bound><Caption>SelectionBox</Caption><Colum" & _
            "nType>CheckBox</ColumnType><EditType>CheckBox</EditType><Key>SelectionBox</Key><P" & _
            "osition>7</Position><Width>34</Width><ActAsSelector>True</ActAsSelector></Column7" & _
            "><Column8 ID=""Ranking""><Caption>Rating</Caption><DataMember>Ranking</DataMember>" & _
            "<Key>Ranking</Key><Position>8</Position></Column8><Column9 ID=""RecordStatus""><Ca" & _
            "ption>RecordStatus</Caption><DataMember>RecordStatus</DataMember><EditType>NoEdit" & _
            "</EditType><Key>RecordStatus</Key><Position>9</Position><Visible>False</Visible><" & _
            "/Column9><Column10 ID=""ShowOnReport""><Bound>False</Bound><Caption>ShowOnReport</" & _
            "Caption><Key>ShowOnReport</Key><Position>10</Position><Visible>False</Visible></C" & _
            "olumn10><Column11 ID=""NotUsed1""><Caption>NotUsed1</Caption><DataMember>NotUsed1<" & _
            "/DataMember><Key>NotUsed1</Key><Position>11</Position><Visible>False</Visible></C" & _
            "olumn11><Column12 ID=""DateRange""><Bound>False</Bound><Caption>DateRange</Caption" & _
            "><EditType>NoEdit</EditType><Key>DateRange</Key><Position>12</Position><Visible>F" & _
            "alse</Visible></Column12></Columns><ColumnSetHeaders>False</ColumnSetHeaders><Col" & _
            "umnSetRowCount>1</ColumnSetRowCount><GroupCondition ID="""" /><HeaderLines>2</Head" & _
            "erLines><Key>Customer</Key><SortKeys Collection=""true""><SortKey0 ID=""SortKey0""><" & _
            "ColIndex>4</ColIndex></SortKey0></SortKeys></RootTable></GridEXLayoutData>"
        Me.GridEX1.DesignTimeLayout = GridEX1_Layout_0
        Me.GridEX1.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Style
        Me.GridEX1.FocusCellFormatStyle.BackColor = System.Drawing.Color.Gold
        Me.GridEX1.FocusStyle = Janus.Windows.GridEX.FocusStyle.Solid
        Me.GridEX1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GridEX1.GridLineColor = System.Drawing.Color.Black
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HeaderFormatStyle.BackColor = System.Drawing.Color.Silver
        Me.GridEX1.HeaderFormatStyle.BackColorGradient = System.Drawing.Color.White
        Me.GridEX1.HeaderFormatStyle.BackgroundGradientMode = Janus.Windows.GridEX.BackgroundGradientMode.Vertical
        Me.GridEX1.HeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.HeaderFormatStyle.FontSize = 10.0!
        Me.GridEX1.HeaderFormatStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.EmptyRows
        Me.GridEX1.Location = New System.Drawing.Point(11, 100)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.SelectedFormatStyle.BackColor = System.Drawing.Color.Gold
        Me.GridEX1.SelectedFormatStyle.ForeColor = System.Drawing.Color.Empty
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(573, 348)
        Me.GridEX1.TabIndex = 21
        Me.GridEX1.ThemedAreas = Janus.Windows.GridEX.ThemedArea.None
        Me.Customer_ds.DataSetName = "Customer_ds"
        Me.Customer_ds.Locale = New System.Globalization.CultureInfo("en-US")
        Me.GridEX2.AllowColumnDrag = False
        Me.GridEX2.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.GridEX2.ColumnAutoResize = True
        Me.GridEX2.ColumnHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.ColumnSetHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.DataMember = "Customer"
        Me.GridEX2.DataSource = Me.Customer_ds
        GridEX2_Layout_0.LayoutString = "<GridEXLayoutData><RootTable><Caption>Customer</Caption><CellLayoutMode>UseColumnS" & _
            "ets</CellLayoutMode><ColumnHeaders>False</ColumnHeaders><ColumnSets Collection=""" & _
            "true""><ColumnSet0 ID=""""><AllowDrag>False</AllowDrag><ColumnCount>8</ColumnCount" & _
            "><Position>0</Position><ColumnWidth0>10</ColumnWidth0><ColumnWidth1>125</ColumnWi" & _
            "dth1><ColumnWidth2>25</ColumnWidth2><ColumnWidth3>147</ColumnWidth3><ColumnWidth4" & _
            ">25</ColumnWidth4><ColumnWidth5>162</ColumnWidth5><ColumnWidth6>17</ColumnWidth6>" & _
            "<ColumnWidth7>45</ColumnWidth7><EntriesCount>15</EntriesCount><ColIndex0>2</ColIn" & _
            "dex0><Row0>0</Row0><Col0>3</Col0><RowSpan0>2</RowSpan0><ColSpan0>1</ColSpan0><Col" & _
            "Index1>3</ColIndex1><Row1>3</Row1><Col1>3</Col1><RowSpan1>1</RowSpan1><ColSpan1>1" & _
            "</ColSpan1><ColIndex2>4</ColIndex2><Row2>2</Row2><Col2>7</Col2><RowSpan2>1</RowSp" & _
            "an2><ColSpan2>1</ColSpan2><ColIndex3>5</ColIndex3><Row3>0</Row3><Col3>1</Col3><Ro" & _
            "wSpan3>6</RowSpan3><ColSpan3>1</ColSpan3><ColIndex4>6</ColIndex4><Row4>5</Row4><C" & _
            "ol4>3</Col4><RowSpan4>1</RowSpan4><ColSpan4>1</ColSpan4><ColIndex5>7</ColIndex5><" & _
            "Row5>3</Row5><Col5>5</Col5><RowSpan5>1</RowSpan5><ColSpan5>1</ColSpan5><ColIndex6" & _
            ">8</ColIndex6><Row6>5</Row6><Col6>5</Col6><RowSpan6>1</RowSpan6><ColSpan6>1</ColS" & _
            "pan6><ColIndex7>9</ColIndex7><Row7>4</Row7><Col7>5</Col7><RowSpan7>1</RowSpan7><C" & _
            "olSpan7>1</ColSpan7><ColIndex8>11</ColIndex8><Row8>2</Row8><Col8>3</Col8><RowSpan" & _
            "8>1</RowSpan8><ColSpan8>1</ColSpan8><ColIndex9>13</ColIndex9><Row9>0</Row9><Col9>" & _
            "7</Col9><RowSpan9>1</RowSpan9><ColSpan9>1</ColSpan9><ColIndex10>14</ColIndex10><R" & _
            "ow10>1</Row10><Col10>7</Col10><RowSpan10>1</RowSpan10><ColSpan10>1</ColSpan10><Co" & _
            "lIndex11>15</ColIndex11><Row11>3</Row11><Col11>7</Col11><RowSpan11>1</RowSpan11><" & _
            "ColSpan11>1</ColSpan11><ColIndex12>16</ColIndex12><Row12>4</Row12><Col12>7</Col12" & _
            "><RowSpan12>2</RowSpan12><ColSpan12>1</ColSpan12><ColIndex13>17</ColIndex13><Row1" & _
            "3>2</Row13><Col13>5</Col13><RowSpan13>1</RowSpan13><ColSpan13>1</ColSpan13><ColIn" & _
            "dex14>22</ColIndex14><Row14>4</Row14><Col14>3</Col14><RowSpan14>1</RowSpan14><Col" & _
            "Span14>1</ColSpan14></ColumnSet0></ColumnSets><Columns Collection=""true""><Column" & _
            "0 ID=""UUID""><AllowSize>False</AllowSize><Caption>UUID</Caption><TypeNameEmptySt" & _
            "ringValue>System.String</TypeNameEmptyStringValue><EmptyStringValue /><DataMember" & _
            ">UUID</DataMember><EditType>NoEdit</EditType><Key>UUID</Key><Position>0</Position" & _
            "><Width>17</Width></Column0><Column1 ID=""ID""><AllowSize>False</AllowSize><Captio" & _
            "n>ID</Caption><TypeNameEmptyStringValue>NULL</TypeNameEmptyStringValue><EmptyStri" & _
            "ngValue /><DataMember>ID</DataMember><EditType>NoEdit</EditType><Key>ID</Key><Pos" & _
            "ition>1</Position><Width>43</Width></Column1><Column2 ID=""Name""><AllowSize>False" & _
            "</AllowSize><Caption>Name</Caption><DataMember>Name</DataMember><EditType>NoEdit<" & _
            "/EditType><Key>Name</Key><Position>2</Position><Width>147</Width><CellStyle><Font" & _
            "Bold>True</FontBold><FontSize>15</FontSize></CellStyle><HeaderStyle><Font>Microso" & _
            "ft Sans Serif, 14.25pt, style=Bold</Font></HeaderStyle></Column2><Column3 ID=""Pho" & _
            "ne""><AllowSize>False</AllowSize><Caption>Phone</Caption><DataMember>Phone</DataMe" & _
            "mber><EditType>NoEdit</EditType><Key>Phone</Key><Position>3</Position><Width>147<" & _
            "/Width></Column3><Column4 ID=""CheckField""><Bound>False</Bound><ColumnType>CheckB" & _
            "ox</ColumnType><EditType>CheckBox</EditType><Key>CheckField</Key><Position>4</Po" & _
            "sition><Width>45</Width><ActAsSelector>True</ActAsSelector></Column4><Column5 ID=" & _
            """PhotoImage""><Bound>False</Bound><Caption>PhotoImage</Caption><ColumnType>Image<" & _
            "/ColumnType><EditType>NoEdit</EditType><Key>PhotoImage</Key><Position>5</Position" & _
            "><Width>125</Width></Column5><Column6 ID=""Date""><Bound>False</Bound><Caption>Dat" & _
            "e</Caption><EditType>NoEdit</EditType><Key>Date</Key><Position>6</Position><Width" & _
            ">147</Width></Column6><Column7 ID=""ADP""><Bound>False</Bound><Caption>ADP</Captio" & _
            "n><EditType>NoEdit</EditType><Key>ADP</Key><Position>7</Position><Width>162</Widt" & _
            "h></Column7><Column8 ID=""Score""><Bound>False</Bound><Caption>Score</Caption><Ed" & _
            "itType>NoEdit</EditType><Key>Score</Key><Position>8</Position><Width>162</Width><" & _
            "/Column8><Column9 ID=""MostConcern""><Bound>False</Bound><Caption>MostConcern</Cap" & _
            "tion><EditType>NoEdit</EditType><Key>MostConcern</Key><Position>9</Position><Widt" & _
            "h>162</Width></Column9><Column10 ID=""NumOfProfile""><Bound>False</Bound><Caption>" & _
            "NumOfProfile</Caption><EditType>NoEdit</EditType><Key>NumOfProfile</Key><Position>" & _
            "10</Position><Width>41</Width></Column10><Column11 ID=""RankingImage""><Bound>False" & _
            "</Bound><Caption>RankingImage</Caption><ColumnType>Image</ColumnType><EditType>No" & _
            "Edit</EditType><Key>RankingImage</Key><Position>11</Position><Width>147</Width></" & _
            "Column11><Column12 ID=""Ranking""><Caption>Ranking</Caption><DataMember>Ranking</D" & _
            "ataMember><EditType>NoEdit</EditType><Key>Ranking</Key><Position>12</Position><Wid" & _
            "th>60</Width></Column12><Column13 ID=""Space1""><Bound>False</Bound><Caption>Space" & _
            "1</Caption><EditType>NoEdit</EditType><Key>Space1</Key><Position>13</Position><Wid" & _
            "th>45</Width></Column13><Column14 ID=""Space2""><Bound>False</Bound><Caption>Space" & _
            "2</Caption><EditType>NoEdit</EditType><Key>Space2</Key><Position>14</Position><Wid" & _
            "th>45</Width></Column14><Column15 ID=""Space3""><Bound>False</Bound><Caption>Space" & _
            "3</Caption><EditType>NoEdit</EditType><Key>Space3</Key><Position>15</Position><Wid" & _
            "th>45</Width></Column15><Column16 ID=""Space4""><Bound>False</Bound><Caption>Space" & _
            "4</Caption><EditType>NoEdit</EditType><Key>Space4</Key><Position>16</Position><Wid" & _
            "th>45</Width></Column16><Column17 ID=""DistributorID""><AllowSize>False</AllowSize>" & _
            "<Caption>DistributorID</Caption><DataMember>DistributorID</DataMember><EditType>No" & _
            "Edit</EditType><Key>DistributorID</Key><Position>17</Position><Width>162</Width><" & _
            "/Column17><Column18 ID=""RecordStatus""><Caption>RecordStatus</Caption><DataMember" & _
            ">RecordStatus</DataMember><EditType>NoEdit</EditType><Key>RecordStatus</Key><Posit" & _
            "ion>18</Position><Visible>False</Visible></Column18><Column19 ID=""ShowOnReport""><" & _
            "Bound>False</Bound><Caption>ShowOnReport</Caption><Key>ShowOnReport</Key><Positio" & _
            "n>19</Position><Visible>False</Visible></Column19><Column20 ID=""NotUsed1""><Captio" & _
            "n>NotUsed1</Caption><DataMember>NotUsed1</DataMember><Key>NotUsed1</Key><Position" & _
            ">20</Position><Width>10</Width></Column20><Column21 ID=""DateRange""><Bound>False</" & _
            "Bound><Caption>DateRange</Caption><EditType>NoEdit</EditType><Key>DateRange</Key>" & _
            "<Position>21</Position></Column21><Column22 ID=""Email""><Caption>Email</Caption><" & _
            "DataMember>Email</DataMember><EditType>NoEdit</EditType><Key>Email</Key><Position>" & _
            "22</Position><Width>147</Width></Column22></Columns><ColumnSetHeaders>False</Colu" & _
            "mnSetHeaders><ColumnSetRowCount>6</ColumnSetRowCount><GroupCondition ID="""" /><Key" & _
            ">Customer</Key><DynamicFiltering>True</DynamicFiltering><StoredFilters Collection" & _
            "=""true""><StoredFilter0 ID=""StoredFilter1""><FilterCondition><ColumnIndex>2</Colum" & _
            "nIndex><Value1>Tester_1</Value1></FilterCondition><Key>StoredFilter1</Key></Store" & _
            "dFilter0></StoredFilters></RootTable></GridEXLayoutData>"
        Me.GridEX2.DesignTimeLayout = GridEX2_Layout_0
        Me.GridEX2.DynamicFiltering = True
        Me.GridEX2.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Style
        Me.GridEX2.FocusCellFormatStyle.BackColor = System.Drawing.Color.Gold
        Me.GridEX2.FocusStyle = Janus.Windows.GridEX.FocusStyle.Solid
        Me.GridEX2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GridEX2.GridLineColor = System.Drawing.Color.Black
        Me.GridEX2.GridLines = Janus.Windows.GridEX.GridLines.Both
        Me.GridEX2.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.EmptyRows
        Me.GridEX2.Location = New System.Drawing.Point(11, 100)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.ScrollBars = Janus.Windows.GridEX.ScrollBars.Vertical
        Me.GridEX2.SelectedFormatStyle.BackColor = System.Drawing.Color.Gold
        Me.GridEX2.SelectedFormatStyle.ForeColor = System.Drawing.Color.Empty
        Me.GridEX2.SelectedInactiveFormatStyle.BackColor = System.Drawing.Color.Yellow
        Me.GridEX2.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX2.Size = New System.Drawing.Size(573, 351)
        Me.GridEX2.TabIndex = 24
        Me.GridEX2.ThemedAreas = Janus.Windows.GridEX.ThemedArea.None
        Me.plCustomerReport.AutoScroll = True
        Me.plCustomerReport.Controls.Add(Me.lblCustomerEmail)
        Me.plCustomerReport.Controls.Add(Me.Label14)
        Me.plCustomerReport.Controls.Add(Me.Label15)
        Me.plCustomerReport.Controls.Add(Me.PictureBox3)
        Me.plCustomerReport.Controls.Add(Me.PictureBox2)
        Me.plCustomerReport.Controls.Add(Me.Label63)
        Me.plCustomerReport.Controls.Add(Me.Label62)
        Me.plCustomerReport.Controls.Add(Me.Label61)
        Me.plCustomerReport.Controls.Add(Me.Label60)
        Me.plCustomerReport.Controls.Add(Me.PictureBox65)
        Me.plCustomerReport.Controls.Add(Me.PictureBox64)
        Me.plCustomerReport.Controls.Add(Me.PictureBox67)
        Me.plCustomerReport.Controls.Add(Me.Label30)
        Me.plCustomerReport.Controls.Add(Me.Label29)
        Me.plCustomerReport.Controls.Add(Me.Label28)
        Me.plCustomerReport.Controls.Add(Me.PictureBox9)
        Me.plCustomerReport.Controls.Add(Me.Label27)
        Me.plCustomerReport.Controls.Add(Me.Label26)
        Me.plCustomerReport.Controls.Add(Me.Label25)
        Me.plCustomerReport.Controls.Add(Me.Label24)
        Me.plCustomerReport.Controls.Add(Me.PictureBox8)
        Me.plCustomerReport.Controls.Add(Me.PictureBox7)
        Me.plCustomerReport.Controls.Add(Me.Label23)
        Me.plCustomerReport.Controls.Add(Me.Label22)
        Me.plCustomerReport.Controls.Add(Me.Label21)
        Me.plCustomerReport.Controls.Add(Me.Label13)
        Me.plCustomerReport.Controls.Add(Me.PictureBox1)
        Me.plCustomerReport.Controls.Add(Me.Label12)
        Me.plCustomerReport.Controls.Add(Me.lblScore)
        Me.plCustomerReport.Controls.Add(Me.lblADP)
        Me.plCustomerReport.Controls.Add(Me.lblDate)
        Me.plCustomerReport.Controls.Add(Me.lblDistributorID)
        Me.plCustomerReport.Controls.Add(Me.lblPhone)
        Me.plCustomerReport.Controls.Add(Me.lblCustomerName)
        Me.plCustomerReport.Controls.Add(Me.picCustomerPhoto)
        Me.plCustomerReport.Controls.Add(Me.PictureBox6)
        Me.plCustomerReport.Controls.Add(Me.PictureBox5)
        Me.plCustomerReport.Controls.Add(Me.PictureBox66)
        Me.plCustomerReport.Controls.Add(Me.PictureBox68)
        Me.plCustomerReport.Controls.Add(Me.PictureBox69)
        Me.plCustomerReport.Controls.Add(Me.PictureBox70)
        Me.plCustomerReport.Controls.Add(Me.lblMostConcern)
        Me.plCustomerReport.Location = New System.Drawing.Point(11, 100)
        Me.plCustomerReport.Name = "plCustomerReport"
        Me.plCustomerReport.Size = New System.Drawing.Size(573, 351)
        Me.plCustomerReport.TabIndex = 32
        Me.lblCustomerEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCustomerEmail.Location = New System.Drawing.Point(142, 80)
        Me.lblCustomerEmail.Name = "lblCustomerEmail"
        Me.lblCustomerEmail.Size = New System.Drawing.Size(178, 18)
        Me.lblCustomerEmail.TabIndex = 45
        Me.lblCustomerEmail.Text = "Customer Email"
        Me.lblCustomerEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(261, 131)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(238, 20)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Discoloration"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(10, 343)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(240, 20)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Lines and Wrinkles"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.PictureBox3.Location = New System.Drawing.Point(10, 368)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(240, 180)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        Me.PictureBox2.Location = New System.Drawing.Point(261, 155)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(240, 180)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        Me.Label63.BackColor = System.Drawing.Color.White
        Me.Label63.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.ForeColor = System.Drawing.Color.Brown
        Me.Label63.Location = New System.Drawing.Point(381, 277)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(171, 16)
        Me.Label63.TabIndex = 44
        Me.Label63.Text = "Coming Soon"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label63.Visible = False
        Me.Label62.BackColor = System.Drawing.Color.White
        Me.Label62.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.ForeColor = System.Drawing.Color.Brown
        Me.Label62.Location = New System.Drawing.Point(382, 245)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(172, 16)
        Me.Label62.TabIndex = 43
        Me.Label62.Text = "Coming Soon"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label62.Visible = False
        Me.Label61.BackColor = System.Drawing.Color.White
        Me.Label61.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.ForeColor = System.Drawing.Color.Brown
        Me.Label61.Location = New System.Drawing.Point(381, 215)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(173, 16)
        Me.Label61.TabIndex = 42
        Me.Label61.Text = "Coming Soon"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label61.Visible = False
        Me.Label60.BackColor = System.Drawing.Color.White
        Me.Label60.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.ForeColor = System.Drawing.Color.Brown
        Me.Label60.Location = New System.Drawing.Point(381, 184)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(172, 16)
        Me.Label60.TabIndex = 41
        Me.Label60.Text = "Coming Soon"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label60.Visible = False
        Me.PictureBox65.BackColor = System.Drawing.Color.White
        Me.PictureBox65.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PictureBox65.Image = CType(resources.GetObject("PictureBox65.Image"), System.Drawing.Image)
        Me.PictureBox65.Location = New System.Drawing.Point(385, 279)
        Me.PictureBox65.Name = "PictureBox65"
        Me.PictureBox65.Size = New System.Drawing.Size(143, 10)
        Me.PictureBox65.TabIndex = 36
        Me.PictureBox65.TabStop = False
        Me.PictureBox65.Visible = False
        Me.PictureBox64.BackColor = System.Drawing.Color.White
        Me.PictureBox64.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PictureBox64.Image = CType(resources.GetObject("PictureBox64.Image"), System.Drawing.Image)
        Me.PictureBox64.Location = New System.Drawing.Point(385, 249)
        Me.PictureBox64.Name = "PictureBox64"
        Me.PictureBox64.Size = New System.Drawing.Size(139, 10)
        Me.PictureBox64.TabIndex = 35
        Me.PictureBox64.TabStop = False
        Me.PictureBox64.Visible = False
    End Sub

#End Region

End Class
