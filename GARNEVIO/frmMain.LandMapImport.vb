' Imports the land-parcel coordinate (COA) files the user picks, turning each one into a polygon
' shapefile that is then added to the map. For each file, it finds the matching line in a
' comma-separated reference table under DataDir\References. It then loads point coordinates and
' applies a shift chosen by that line's command id. Next it reads parcel attributes from the
' sibling .par file and boundary point lists from the .bnp file, and builds one shape per parcel,
' turning arc-flagged points into runs of vertices. The file numbers 1–5 and 11 are shared by
' every step, so each must be closed before it is reopened. Problems are collected in MSG and
' written to error.txt at the end.
Imports MapWinGIS
Imports ArcViewShapeFileDLL

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole import on the UI thread. It calls Application.DoEvents inside the parcel loop
    ''' so the progress bar and label can repaint. Nothing is returned: the results are files on
    ''' disk, new map layers and message boxes.
    ''' </summary>
    Private Sub Add_LandMap()
        InitializeOpenFileDialog1()
        ' One writer object serves every selected file. Each pass points it at a new target with
        ' OpenShape and defines its fields again.
        Dim shaplayer As New ArcViewShapeFileDLL.ShapeFiles
        Dim NewField As ArcViewShapeFileDLL.ShapeField
        Dim NewVertice As ArcViewShapeFileDLL.Vertice
        Dim MSG As String = ""
        Dim LineString As String = ""
        Dim SS2 As String = ""
        Dim NumBuffer As String = ""
        Dim status1 As String = ""
        Dim num As UInteger = 0
        Dim allend As UInteger = 0
        Dim SourceFile As String = ""
        ' The dialog is shown while locals are still being declared. The import only continues
        ' when the user answers OK.
        Dim Result As DialogResult = OpenFileDialog1.ShowDialog()
        Dim AreaName As String = ""
        Dim XU5 As Short
        Dim cmd_id As Short = 0
        Dim BasePositionDX As Double = 0
        Dim BasePositionDY As Double = 0
        Dim ii1 As Integer
        Dim i As UInteger
        Dim shpshift As UInteger
        Dim RefString(,) As String
        ' RefN(n, 0) and RefN(n, 1) hold the two coordinates of point number n, indexed directly
        ' by that number. RefString keeps one row per parcel from the .par file. A point that is
        ' never listed keeps 0,0, which later marks it as missing.
        Dim RefN(,) As Double
        Dim iErrorState As Boolean
        Dim LandCodeFilePath As String
        Dim Remak As String
        Dim Count1 As Short
        Dim Num1 As Short
        Dim OUE As Short
        Dim xy As Short
        Dim LandCodeNum As Integer
        Dim SectionCode As Short
        Dim AreaCode As Short
        Dim YH1 As Short
        Dim YH2 As Short
        Dim totalno As Short
        Dim AreaStart As Double
        Dim BasePositionDXW As Double
        Dim shifter As String
        Dim SnA As String
        Dim ByD As String
        Dim Srn As Short
        Dim iiij As Short
        Dim ii9 As Short
        Dim iy As Short
        Dim XU1, XU2, XU6 As Short
        Dim AreaCodeDW As UInteger
        Dim icc As UInteger
        Dim aa As String
        ' Holds one row per boundary point of the current parcel. Column 0 is the point number as
        ' text, and column 1 is 0 for a straight vertex or 1 for an arc point.
        Dim cood(,) As String
        Dim FC, FU As Double
        Dim A1, A2, A3, A4, A5, A6, A7, A8 As Double
        Dim XX1, YY1, XX2, YY2 As Double
        Dim H, HH, H1, H2, we1, AH As Double
        Dim C1, C2, D1, D2 As Double
        Dim E1, E2, E3, E4 As Double
        Dim AA1, AA2 As Double
        Dim Srnn As Integer
        Dim ii12 As Short
        Dim vx, vy As Double
        Dim currentrow As String()
        Dim frz As String
        Dim UC As Single
        Dim wr As System.Random
        Dim MsgBoxResault As DialogResult
        If Result = DialogResult.OK Then
            ii1 = 0
            ' Works through every selected file in turn. ii1 is also shown in the progress text as
            ' the count of sections already imported.
            For ii1 = 0 To OpenFileDialog1.FileNames.Length - 1
                SourceFile = OpenFileDialog1.FileNames(ii1)

                Dim Temp_Length As Short = SourceFile.Length
                Dim file_name_no_Extension As String = System.IO.Path.GetFileNameWithoutExtension(SourceFile)

                Dim Point_fn As String = System.IO.Path.GetDirectoryName(SourceFile) & "\" & file_name_no_Extension
                ' The file name encodes the area. Character 0 is the area letter, characters 0–1
                ' are the section prefix, and characters 2–5 are a four-digit section number
                ' converted to Integer. For "AB0123" this gives "A", "AB" and 123. A name shorter
                ' than six characters throws here.
                Dim name_area As String = file_name_no_Extension.Substring(0, 1)
                Dim name_section As String = file_name_no_Extension.Substring(0, 2)
                Dim sectionname_idx As Integer = file_name_no_Extension.Substring(2, 4)
                Dim has_section_n As Boolean = True
                Dim section_n As Integer = 0
                Dim str_lenght As Integer = file_name_no_Extension.Length
                ' Any characters from position 6 onward form a subsection number. "AB01231" gives
                ' section_n = 1. A six-character name has no subsection, so has_section_n becomes
                ' False.
                If str_lenght >= 7 Then
                    section_n = file_name_no_Extension.Substring(6, str_lenght - 6)
                Else
                    section_n = 0
                    has_section_n = False
                End If

                ' There is one reference table per area letter. It is read as UTF-8, and only
                ' lines with at least 13 comma-separated fields are considered.
                Dim refer_file As String = DataDir & "\References\" & name_area & ".txt"

                Dim Sourreader As System.IO.StreamReader
                Sourreader = My.Computer.FileSystem.OpenTextFileReader(refer_file, System.Text.Encoding.UTF8)
                Dim Area_idf As String = ""
                Dim Area_Name As String = ""
                Dim rltext As String
                Dim Read_ok As Boolean
                Dim current_string As String = ""
                ' Takes the first matching line and stops there. Column 1 gives the area id, 5 the
                ' area name, 7 and 8 the section and subsection names, 9 the command id, and 10
                ' and 11 the offsets. Columns 2, 6 and 12 are compared with the prefix, section
                ' number and subsection number. Each comparison between text and a number converts
                ' the text to a number, so leading zeros do not matter.
                While Sourreader.EndOfStream = False
                    current_string = Sourreader.ReadLine
                    If current_string <> "" Then
                        Dim temp_string() As String = Split(current_string, ",")
                        Dim col_number As Integer = temp_string.Length
                        If col_number >= 13 Then 'A LINE HAVE 13 ITEMS.
                            If temp_string(12) <> "" Then  'SUBSECTION EXIST.
                                ' A line that carries a subsection number only matches a file
                                ' whose name ends with that same number.
                                Read_ok = (temp_string(2) = name_section And temp_string(6) = sectionname_idx And temp_string(12) = section_n)
                                If Read_ok = True Then
                                    Area_idf = temp_string(1)
                                    Area_Name = temp_string(5)
                                    Try
                                        ' Reads the command id from column 9. If column 9 is not
                                        ' numeric, or if offset columns 10 or 11 fail to convert
                                        ' for ids 7 and 2, the Catch block sets the id to 0, which
                                        ' means coordinates are used unshifted.
                                        cmd_id = temp_string(9)
                                        If cmd_id = 7 Or cmd_id = 2 Then
                                            BasePositionDX = temp_string(10)
                                            BasePositionDY = temp_string(11)
                                        End If
                                    Catch ex As Exception
                                        cmd_id = 0
                                    End Try
                                    If (temp_string(8) = "") Then
                                        ' Adds the section name, and the subsection name when
                                        ' there is one, to the output base name. With column 7
                                        ' equal to "X" and column 8 empty, "AB0123" becomes
                                        ' "AB0123-X段".
                                        file_name_no_Extension = file_name_no_Extension & "-" & temp_string(7) & "段"
                                    Else
                                        file_name_no_Extension = file_name_no_Extension & "-" & temp_string(7) & "段" & temp_string(8) & "小段"
                                    End If
                                    Exit While
                                End If
                            ElseIf (temp_string(12) = "") Then
                                rltext = temp_string(12)
                                ' A line with an empty column 12 only matches a file name that has
                                ' no subsection suffix.
                                Read_ok = (temp_string(2) = name_section And temp_string(6) = sectionname_idx And has_section_n = False)
                                If Read_ok = True Then
                                    Area_idf = temp_string(1)
                                    Area_Name = temp_string(5)
                                    Try
                                        cmd_id = temp_string(9)
                                        If cmd_id = 7 Or cmd_id = 2 Then
                                            BasePositionDX = temp_string(10)
                                            BasePositionDY = temp_string(11)
                                        End If
                                    Catch ex As Exception
                                        cmd_id = 0
                                    End Try
                                    If (temp_string(8) = "") Then
                                        file_name_no_Extension = file_name_no_Extension & "-" & temp_string(7) & "段"
                                    Else
                                        file_name_no_Extension = file_name_no_Extension & "-" & temp_string(7) & "段" & temp_string(8) & "小段"
                                    End If
                                    Exit While
                                End If
                            Else
                                Read_ok = (temp_string(2) = name_section And temp_string(6) = sectionname_idx And temp_string(12) <> section_n)
                                If Read_ok = True Then
                                    Area_idf = temp_string(1)
                                    Area_Name = temp_string(5)
                                    Try
                                        cmd_id = temp_string(9)
                                        If cmd_id = 7 Or cmd_id = 2 Then
                                            BasePositionDX = temp_string(10)
                                            BasePositionDY = temp_string(11)
                                        End If
                                    Catch ex As Exception
                                        cmd_id = 0
                                    End Try
                                    If (temp_string(8) = "") Then
                                        file_name_no_Extension = file_name_no_Extension & "-" & temp_string(7) & "段"
                                    Else
                                        file_name_no_Extension = file_name_no_Extension & "-" & temp_string(7) & "段" & temp_string(8) & "小段"
                                    End If
                                    Exit While
                                End If
                            End If
                        End If
                    End If
                End While
                ' If no line matched, Area_idf and Area_Name stay empty and the output folder path
                ' gets empty folder names.
                Sourreader.Close()
                '-------TO Create Directories of the LandMAP-----------
                If Dir(DataDir & "\LandMap\" & Area_idf & "\" & Area_Name & "\", FileAttribute.Directory) <> "" Then
                    LandCodeFilePath = DataDir & "\LandMap\" & Area_idf & "\" & Area_Name & "\" & file_name_no_Extension
                Else
                    IO.Directory.CreateDirectory(DataDir & "\LandMap\" & Area_idf & "\" & Area_Name & "\")
                    LandCodeFilePath = DataDir & "\LandMap\" & Area_idf & "\" & Area_Name & "\" & file_name_no_Extension
                End If
                ' Takes the first character of the selected file name, the same letter as
                ' name_area. It is used later to reopen the reference table for each parcel.
                AreaName = System.IO.Path.GetFileName(SourceFile)
                AreaName = AreaName.Substring(0, 1)

                ' This first pass only counts lines. A file with fewer than two lines is rejected
                ' without creating any output.
                FileOpen(11, OpenFileDialog1.FileNames(ii1), OpenMode.Input)
                Dim LineLength As Integer = 0
                While Not EOF(11)
                    LineString = LineInput(11)
                    LineLength = LineLength + 1
                End While
                FileClose(11)
                If LineLength >= 2 Then
                    Try
                        ' Handle 1 is the point file itself, 2 is the .bnp boundary file and 3 is
                        ' the .par parcel file. All three share the same folder and base name.
                        FileOpen(1, OpenFileDialog1.FileNames(ii1), OpenMode.Input)
                        FileOpen(2, Point_fn & ".bnp", OpenMode.Input)
                        FileOpen(3, Point_fn & ".par", OpenMode.Input)
                        ' Creates the target .shp. The values written later through
                        ' ShapeFields.Item(1) to Item(12) follow the order in which these twelve
                        ' fields are created, so the order must not change.
                        shaplayer.OpenShape(LandCodeFilePath & ".shp", 1, 5)
                        NewField = shaplayer.ShapeFields.CreateField("縣市", 10, 8)
                        NewField = shaplayer.ShapeFields.CreateField("鄉鎮市區", 10, 8)
                        NewField = shaplayer.ShapeFields.CreateField("事務所", 10, 14)
                        NewField = shaplayer.ShapeFields.CreateField("段代碼", 10, 6)
                        NewField = shaplayer.ShapeFields.CreateField("段", 10, 10)
                        NewField = shaplayer.ShapeFields.CreateField("小段", 10, 10)
                        NewField = shaplayer.ShapeFields.CreateField("地號", 10, 32)
                        NewField = shaplayer.ShapeFields.CreateField("計算面積", 10, 10)
                        NewField = shaplayer.ShapeFields.CreateField("登記面積", 10, 10)
                        NewField = shaplayer.ShapeFields.CreateField("地目", 10, 2)
                        NewField = shaplayer.ShapeFields.CreateField("視中心X", 10, 10)
                        NewField = shaplayer.ShapeFields.CreateField("視中心Y", 10, 11)
                        ' Must run after every CreateField and before the first CreateShape.
                        shaplayer.AppendFieldDefs()

                        Dim LandC As Integer = 0
                        Dim LandCN As Integer = 0
                        shpshift = 0
                        ' Counts the lines into shpshift and keeps the last one. The first five
                        ' characters of that last line give a point number.
                        While Not EOF(1)
                            LineString = LineInput(1)
                            shpshift = shpshift + 1
                        End While
                        LandCN = LineString.Substring(0, 5)
                        FileClose(1)

                        LineString = ""
                        ' Reopening the file rewinds it to the header line, whose characters 6–10
                        ' give another point number. RefN is sized to the larger of the two so
                        ' that every point number can index it. For example, a header value of
                        ' 1200 and a last point of 1185 give RefN(0 To 1200, 1).
                        FileOpen(1, OpenFileDialog1.FileNames(ii1), OpenMode.Input)
                        LineString = LineInput(1)
                        LandC = LineString.Substring(6, 5)
                        If LandC >= LandCN Then
                            LandCodeNum = LandC
                        Else
                            LandCodeNum = LandCN
                        End If
                        ReDim RefN(0 To LandCodeNum, 1)

                        Dim K1, K2 As Double
                        K1 = 0.00001549
                        K2 = 0.000006521

                        ' Each point line has the point number in characters 0–4, FC in characters
                        ' 6–21, and FU starting at character 23. When character 22 is not blank (a
                        ' sign or digit sits there), FU starts at 22 instead. FU goes to column 0
                        ' and FC to column 1. For any command id not listed below, RefN stays all
                        ' zero, so every straight vertex is later reported as missing.
                        Select Case cmd_id
                            Case 6
                                For i = 1 To shpshift - 1
                                    SS2 = LineInput(1)
                                    allend = SS2.Substring(0, 5)
                                    status1 = SS2.Substring(22, 1)
                                    If status1 = " " Then
                                        FC = SS2.Substring(6, 16)
                                        FU = SS2.Substring(23, 15)
                                    Else
                                        FC = SS2.Substring(6, 16)
                                        FU = SS2.Substring(22, 15)
                                    End If
                                    RefN(allend, 0) = FU
                                    RefN(allend, 1) = FC
                                Next
                            Case 1, 3
                                For i = 1 To shpshift - 1
                                    SS2 = LineInput(1)
                                    allend = SS2.Substring(0, 5)
                                    status1 = SS2.Substring(22, 1)
                                    If status1 = " " Then
                                        FC = SS2.Substring(6, 16)
                                        FU = SS2.Substring(23, 15)
                                        ' The second update uses the FU value just computed, so
                                        ' the two lines must stay in this order. For FU = 1000 and
                                        ' FC = 2000, FU becomes about 1807.8285, and then FC
                                        ' becomes about 1751.4428.
                                        FU = FU + 807.8 + K1 * FU + K2 * FC
                                        FC = FC - 248.6 + K1 * FC + K2 * FU
                                    Else
                                        FC = SS2.Substring(6, 16)
                                        FU = SS2.Substring(22, 15)
                                        FU = FU + 807.8 + K1 * FU + K2 * FC
                                        FC = FC - 248.6 + K1 * FC + K2 * FU
                                    End If
                                    RefN(allend, 0) = FU
                                    RefN(allend, 1) = FC
                                Next
                            Case 7, 2
                                For i = 1 To shpshift - 1
                                    SS2 = LineInput(1)
                                    allend = SS2.Substring(0, 5)
                                    status1 = SS2.Substring(22, 1)
                                    If status1 = " " Then
                                        FC = SS2.Substring(6, 16)
                                        FU = SS2.Substring(23, 15)
                                        ' Ids 7 and 2 shift every point by the two offsets taken
                                        ' from the reference line.
                                        FU += BasePositionDX
                                        FC += BasePositionDY
                                    Else
                                        FC = SS2.Substring(6, 16)
                                        FU = SS2.Substring(22, 15)
                                        FU += BasePositionDX
                                        FC += BasePositionDY
                                    End If
                                    RefN(allend, 0) = FU
                                    RefN(allend, 1) = FC
                                Next
                            Case 0
                                For i = 1 To shpshift - 1
                                    SS2 = LineInput(1)
                                    allend = SS2.Substring(0, 5)
                                    status1 = SS2.Substring(22, 1)
                                    If status1 = " " Then
                                        FC = SS2.Substring(6, 16)
                                        FU = SS2.Substring(23, 15)
                                    Else
                                        FC = SS2.Substring(6, 16)
                                        FU = SS2.Substring(22, 15)
                                    End If
                                    RefN(allend, 0) = FU
                                    RefN(allend, 1) = FC
                                Next
                        End Select


                        ' Counts the .par lines. The first line is a header, so RefString gets
                        ' totalno − 1 rows, indexed 0 To totalno − 2.
                        totalno = 0
                        LineString = ""
                        While Not EOF(3)
                            LineString = LineInput(3)
                            totalno = totalno + 1
                        End While
                        FileClose(3)
                        SectionCode = 0
                        AreaCode = 0
                        AreaStart = 0
                        BasePositionDXW = 0
                        shifter = ""
                        A1 = 0
                        A2 = 0
                        FileOpen(3, Point_fn & ".par", OpenMode.Input)
                        LineString = LineInput(3)
                        Remak = ""
                        ReDim RefString(0 To totalno - 2, 0 To 6)
                        For i = 0 To UBound(RefString, 1)
                            LineString = LineInput(3)
                            ' Each .par line gives: the main parcel number at characters 22–25 and
                            ' the sub number at 26–29, two area values at 12–21 and 30–39, a
                            ' land-use letter at 40, and a label position with A1 at 52–59 and A2
                            ' at 43–51.
                            SectionCode = LineString.Substring(22, 4)
                            AreaCode = LineString.Substring(26, 4)
                            AreaStart = LineString.Substring(12, 10)
                            BasePositionDXW = LineString.Substring(30, 10)
                            shifter = LineString.Substring(40, 1)
                            A1 = LineString.Substring(52, 8)
                            A2 = LineString.Substring(43, 9)
                            RefString(i, 0) = SectionCode
                            RefString(i, 1) = AreaCode
                            RefString(i, 2) = AreaStart
                            RefString(i, 3) = BasePositionDXW
                            RefString(i, 4) = shifter
                            ' A1 and A2 get the same shift as the point file, with A1 treated like
                            ' FU and A2 like FC. This keeps label positions in the same frame as
                            ' the parcel vertices.
                            Select Case cmd_id
                                Case 6
                                    RefString(i, 5) = A1
                                    RefString(i, 6) = A2
                                Case 1, 3
                                    A1 = A1 + 807.8 + K1 * A1 + K2 * A2
                                    A2 = A2 - 248.6 + K1 * A2 + K2 * A1
                                    RefString(i, 5) = A1
                                    RefString(i, 6) = A2
                                Case 7, 2
                                    A1 = A1 + BasePositionDX
                                    A2 = A2 + BasePositionDY
                                    RefString(i, 5) = A1
                                    RefString(i, 6) = A2
                                Case 0
                                    RefString(i, 5) = A1
                                    RefString(i, 6) = A2
                            End Select


                            ' Builds one .lbt line per parcel as "A1,A2,0,number". When the sub
                            ' number is not 0, the number is written as "main-sub". For example, a
                            ' parcel with main 12 and sub 3 gives "...,0,12-3".
                            If AreaCode = 0 Then
                                Remak = Remak & A1 & "," & A2 & "," & "0" & "," & SectionCode & vbCrLf
                            Else
                                Remak = Remak & A1 & "," & A2 & "," & "0" & "," & SectionCode & "-" & AreaCode & vbCrLf
                            End If
                        Next
                        ' The .lbt file is written once per selected file and holds the labels of
                        ' all its parcels.
                        FileOpen(5, LandCodeFilePath & ".lbt", OpenMode.Output)
                        Print(5, Remak)
                        FileClose(5)
                        '--------------Go Back to the First Place---------
                        Num1 = 0
                        Count1 = 0
                        ' Counts the .bnp lines, then rereads the file to count the parcels in
                        ' Num1. Each record header gives its point count at characters 11–14. A
                        ' line holds at most 11 points, so a record spans ceil(points / 11) lines,
                        ' computed as −Int(−x / 11). For 25 points that is 3 lines. Count1 drops
                        ' by each record's span until only the header line is left. If the spans
                        ' do not add up exactly to the line count, the reads run past the end and
                        ' the Catch block handles the file.
                        While Not EOF(2)
                            NumBuffer = LineInput(2)
                            Count1 = Count1 + 1
                        End While
                        FileClose(2)
                        FileOpen(2, Point_fn & ".bnp", OpenMode.Input)
                        NumBuffer = LineInput(2)
                        While Not Count1 = 1

                            NumBuffer = LineInput(2)
                            OUE = NumBuffer.Substring(11, 4)

                            xy = -Int(OUE / -11)
                            For i = 1 To xy - 1
                                NumBuffer = LineInput(2)
                            Next
                            Count1 = Count1 - xy
                            Num1 = Num1 + 1
                        End While
                        FileClose(2)
                        ' Rewinds the .bnp file. Its header gives the area letter, the section
                        ' prefix and, at characters 2–5, the section number Srn, which is used to
                        ' look up the attributes.
                        FileOpen(2, Point_fn & ".bnp", OpenMode.Input)
                        NumBuffer = LineInput(2)

                        SnA = ""
                        ByD = ""
                        Srn = 0
                        SnA = NumBuffer.Substring(0, 1)
                        ByD = NumBuffer.Substring(0, 2)
                        Srn = NumBuffer.Substring(2, 4)
                        ' When the header prefix is "QT", the letter and prefix are taken from the
                        ' file's base name instead.
                        If ByD = "QT" Then
                            Dim str_two() As String = Point_fn.Split("\")
                            SnA = str_two(str_two.Count - 1).Substring(0, 1)
                            ByD = str_two(str_two.Count - 1).Substring(0, 2)
                        End If
                        '--------------Initialize for Preference of TOOLSTRIP-------------------
                        ToolStripProgressBar1.Visible = True
                        ToolStripProgressBar1.Minimum = 1
                        ToolStripProgressBar1.Maximum = Num1
                        lbTEXT.Visible = True
                        '******************************

                        For iiij = 1 To Num1
                            ' Each iteration reads one parcel record and produces at most one
                            ' shape.
                            ToolStripProgressBar1.Value = iiij
                            lbTEXT.Text = ByD & Srn & "地段資料處理中...  已匯入 " & ii1 & " 段" & " / 預計匯入 " & OpenFileDialog1.FileNames.Length & " 段   "
                            Application.DoEvents()

                            ii9 = 0
                            AreaCodeDW = 0
                            NumBuffer = LineInput(2)
                            ' Characters 0–3 hold the main parcel number and 4–7 the sub number.
                            ' The point count at 11–14 sizes cood. The number read at 16–20 is the
                            ' same slot that the loop below reads as the first boundary point.
                            YH1 = NumBuffer.Substring(0, 4)
                            YH2 = NumBuffer.Substring(4, 4)
                            XU5 = NumBuffer.Substring(11, 4)
                            AreaCodeDW = NumBuffer.Substring(16, 5) '-----Distinguish WHICH POINT
                            XU6 = 0
                            xy = -Int(XU5 / -11)
                            ReDim cood(0 To XU5 - 1, 1)
                            ' Every point takes a six-character slot. The flag sits at XU2 (15,
                            ' 21, …) and the number at XU1 (16–20, 22–26, …). A line holds up to
                            ' 11 slots, and XU6 stops the reading once XU5 points are stored.
                            For ii9 = 0 To xy - 1

                                XU1 = 16
                                XU2 = 15
                                For iy = 1 To 11
                                    If XU6 < XU5 Then

                                        ' A slot whose number is not numeric is filled in. For the
                                        ' first point, the next slot's number is used. For any
                                        ' later point, the previous point's number is repeated.
                                        If IsNumeric(NumBuffer.Substring(XU1, 5)) = False Then
                                            If XU6 = 0 Then
                                                cood(XU6, 0) = NumBuffer.Substring(XU1 + 6, 5)
                                            Else
                                                If XU6 = XU5 - 1 Then
                                                    cood(XU6, 0) = cood(XU6 - 1, 0)
                                                Else
                                                    cood(XU6, 0) = cood(XU6 - 1, 0)
                                                End If
                                            End If
                                        ElseIf -IsNumeric(NumBuffer.Substring(XU1, 5)) = False Then
                                            If XU6 = 0 Then
                                                cood(XU6, 0) = NumBuffer.Substring(XU1 + 6, 5)
                                            Else
                                                If XU6 = XU5 - 1 Then
                                                    cood(XU6, 0) = cood(XU6 - 1, 0)
                                                Else
                                                    cood(XU6, 0) = cood(XU6 - 1, 0)
                                                End If
                                            End If
                                        Else
                                            cood(XU6, 0) = NumBuffer.Substring(XU1, 5)
                                        End If


                                        icc = cood(XU6, 0)
                                        aa = NumBuffer.Substring(XU2, 1)
                                        ' A "+" or "-" flag makes an arc point (1) only when its
                                        ' number differs from its neighbours. A repeated number
                                        ' stays a straight vertex (0). A point is checked against
                                        ' the previous one here, and against the next one when
                                        ' that is read.
                                        If XU6 > 0 AndAlso cood(XU6, 0) = cood(XU6 - 1, 0) Then cood(XU6 - 1, 1) = 0
                                        If aa = "+" Or aa = "-" Then

                                            If XU6 = XU5 - 1 Then
                                                If cood(XU6, 0) = cood(XU6 - 1, 0) Then
                                                    cood(XU6, 1) = 0
                                                ElseIf cood(XU6, 0) <> cood(XU6 - 1, 0) Then
                                                    cood(XU6, 1) = 1
                                                End If
                                            ElseIf XU6 = 0 Then
                                                If cood(XU6, 0) = cood(XU6 + 1, 0) Then
                                                    cood(XU6, 1) = 0
                                                ElseIf cood(XU6, 0) <> cood(XU6 + 1, 0) Then
                                                    cood(XU6, 1) = 1
                                                End If
                                            Else
                                                If cood(XU6, 0) = cood(XU6 - 1, 0) Then
                                                    cood(XU6, 1) = 0
                                                ElseIf cood(XU6, 0) = cood(XU6 + 1, 0) Then
                                                    cood(XU6, 1) = 0
                                                Else
                                                    cood(XU6, 1) = 1
                                                End If
                                            End If
                                        ElseIf aa = " " Then
                                            cood(XU6, 1) = 0
                                        End If
                                        XU1 = XU1 + 6
                                        XU2 = XU2 + 6
                                        XU6 = XU6 + 1
                                    End If
                                Next
                                ' Reads the next continuation line only if this record still has
                                ' one. The outer loop then starts on the next record's header
                                ' line.
                                If ii9 <> xy - 1 Then
                                    NumBuffer = LineInput(2)
                                End If
                            Next
                            ' Turns the point list into vertices in order. A straight point is
                            ' looked up in RefN. If neither coordinate is greater than zero, the
                            ' point counts as missing: it is logged and left out of the ring.
                            For ii9 = 0 To XU5 - 1
                                If cood(ii9, 1) = 0 Then
                                    icc = cood(ii9, 0)
                                    If RefN(icc, 0) > 0 Or RefN(icc, 1) > 0 Then
                                        NewVertice = shaplayer.Vertices.AddVertice(RefN(icc, 0), RefN(icc, 1))
                                    Else
                                        MSG = MSG & ByD & Srn & "地段,地號 : " & YH1 & "-" & YH2 & "    界址點號  " & icc & "  不存在!" & vbCrLf
                                        iErrorState = True
                                    End If
                                ElseIf cood(ii9, 1) = 1 Then

                                    XX1 = 0
                                    YY1 = 0
                                    A1 = 0
                                    A2 = 0
                                    A3 = 0
                                    AH = 0
                                    C1 = 0
                                    C2 = 0
                                    D1 = 0
                                    D2 = 0
                                    H = 0
                                    XX2 = 0
                                    YY2 = 0
                                    AA1 = 0
                                    AA2 = 0
                                    HH = 0
                                    A4 = 0
                                    A7 = 0
                                    A8 = 0
                                    A6 = 0
                                    Srnn = 0
                                    we1 = 0
                                    vx = 0
                                    vy = 0
                                    ' For an arc point, the neighbours wrap around the ring. The
                                    ' first point uses the last point as its previous one, and the
                                    ' last point uses the first point as its next one.
                                    If ii9 = 0 Then
                                        XX1 = RefN(cood(XU5 - 1, 0), 0)
                                        YY1 = RefN(cood(XU5 - 1, 0), 1)
                                    Else
                                        XX1 = RefN(cood(ii9 - 1, 0), 0)
                                        YY1 = RefN(cood(ii9 - 1, 0), 1)
                                    End If

                                    A1 = RefN(cood(ii9, 0), 0)
                                    A2 = RefN(cood(ii9, 0), 1)
                                    If ii9 = XU5 - 1 Then
                                        A3 = RefN(cood(0, 0), 0)
                                        AH = RefN(cood(0, 0), 1)
                                    Else
                                        A3 = RefN(cood(ii9 + 1, 0), 0)
                                        AH = RefN(cood(ii9 + 1, 0), 1)
                                    End If
                                    H1 = Math.Sqrt((Math.Abs(A1 - XX1)) ^ 2 + (Math.Abs(A2 - YY1)) ^ 2)
                                    H2 = Math.Sqrt((Math.Abs(A1 - A3)) ^ 2 + (Math.Abs(A2 - AH)) ^ 2)
                                    ' If either neighbour lies closer than 0.1, the arc point is
                                    ' kept as a plain vertex and no arc is built.
                                    If H1 < 0.1 Or H2 < 0.1 Then
                                        NewVertice = shaplayer.Vertices.AddVertice(A1, A2)
                                    Else
                                        ' Computes the centre (XX2, YY2) of the circle that passes
                                        ' through the previous, arc and next points.
                                        XX2 = ((A1 ^ 2 - XX1 ^ 2) * (AH - A2) - (A3 ^ 2 - A1 ^ 2) * (A2 - YY1) - (AH - YY1) * (AH - A2) * (A2 - YY1)) / (2 * ((A1 - XX1) * (AH - A2) - (A3 - A1) * (A2 - YY1)))
                                        YY2 = (A2 ^ 2 * (A3 - XX1) - YY1 ^ 2 * (A3 - A1) - AH ^ 2 * (A1 - XX1) - (A3 - A1) * (A3 - XX1) * (A1 - XX1)) / (2 * (A3 * (A2 - YY1) + XX1 * (AH - A2) + A1 * (YY1 - AH)))
                                        H = Math.Sqrt((XX2 - XX1) ^ 2 + (YY2 - YY1) ^ 2) ' this indicate the "r"
                                        E1 = 0 : E2 = 0 : E3 = 0 : E4 = 0 : A5 = 0
                                        E1 = XX1 - XX2     'this indicate is 'x0"
                                        E2 = YY1 - YY2     'this indicate is "y0"
                                        E3 = A3 - XX2    'this indicate is "x1"
                                        E4 = AH - YY2     'this indicate is "y1"
                                        ' The sign of A5, a negated cross product of the two
                                        ' radius vectors, decides whether the generated angles
                                        ' increase or decrease from the start point.
                                        A5 = (E1 * E4 - E3 * E2) * -1
                                        C1 = XX2 + H
                                        C2 = YY2
                                        D1 = XX2 + H * -1
                                        D2 = YY2
                                        ' Each central angle in degrees is 2·asin(chord / 2r). A7
                                        ' and A8 are the matching arc lengths, and Srnn is their
                                        ' sum divided by 0.5, minus one, rounded to Integer. For
                                        ' centre (0,0), r = 10, and points (10,0), (7.071,7.071),
                                        ' (0,10): each angle is 45°, the total length is 15.708,
                                        ' Srnn = 30 and we1 = 3°.
                                        AA1 = 2 * (Math.Asin(Math.Sqrt((A1 - XX1) ^ 2 + (A2 - YY1) ^ 2) / (2 * H)) * 180 / Math.PI)
                                        AA2 = 2 * (Math.Asin(Math.Sqrt((A3 - A1) ^ 2 + (AH - A2) ^ 2) / (2 * H)) * 180 / Math.PI)
                                        A7 = (2 * Math.PI * H) * (AA1 / 360)
                                        A8 = (2 * Math.PI * H) * (AA2 / 360)
                                        A6 = A7 + A8
                                        Srnn = (A6 / 0.5) - 1
                                        If Srnn <> 0 Then
                                            we1 = (AA1 + AA2) / Srnn
                                            ' The start angle is found from its chord to the point
                                            ' at angle 0, (C1, C2). That only resolves angles from
                                            ' 0 to 180, so this branch is used when the start
                                            ' point is not below the centre. In the example, HH =
                                            ' 0 and A5 < 0, so vertices are placed at 3°, 6°, …,
                                            ' 90°. The arc point itself is not emitted, and the
                                            ' last generated vertex lands on the next point.
                                            If YY1 >= YY2 Then
                                                HH = 2 * (Math.Asin(Math.Sqrt((C1 - XX1) ^ 2 + (C2 - YY1) ^ 2) / (2 * H)) * 180 / Math.PI)
                                                If A5 < 0 Then
                                                    For ii12 = 1 To Srnn
                                                        vx = XX2 + (H * Math.Cos((HH + (ii12 * we1)) * Math.PI / 180))
                                                        vy = YY2 + (H * Math.Sin((HH + (ii12 * we1)) * Math.PI / 180))
                                                        NewVertice = shaplayer.Vertices.AddVertice(vx, vy)
                                                    Next
                                                ElseIf A5 > 0 Then
                                                    For ii12 = 1 To Srnn
                                                        vx = XX2 + (H * Math.Cos((HH - (ii12 * we1)) * Math.PI / 180))
                                                        vy = YY2 + (H * Math.Sin((HH - (ii12 * we1)) * Math.PI / 180))
                                                        NewVertice = shaplayer.Vertices.AddVertice(vx, vy)
                                                    Next
                                                End If
                                            ElseIf YY1 <= YY2 Then
                                                ' For a start point below the centre, the chord is
                                                ' measured to the point at 180°, (D1, D2), and 180
                                                ' is added to give the start angle. The direction is
                                                ' again chosen by the sign of A5.
                                                A4 = 2 * (Math.Asin(Math.Sqrt((XX1 - D1) ^ 2 + (YY1 - D2) ^ 2) / (2 * H)) * 180 / Math.PI)
                                                If A5 > 0 Then
                                                    For ii12 = 1 To Srnn
                                                        vx = XX2 + (H * Math.Cos((A4 + 180 - (ii12 * we1)) * Math.PI / 180))
                                                        vy = YY2 + (H * Math.Sin((A4 + 180 - (ii12 * we1)) * Math.PI / 180))
                                                        NewVertice = shaplayer.Vertices.AddVertice(vx, vy)
                                                    Next
                                                ElseIf A5 < 0 Then
                                                    For ii12 = 1 To Srnn
                                                        vx = XX2 + (H * Math.Cos((A4 + 180 + (ii12 * we1)) * Math.PI / 180))
                                                        vy = YY2 + (H * Math.Sin((A4 + 180 + (ii12 * we1)) * Math.PI / 180))
                                                        NewVertice = shaplayer.Vertices.AddVertice(vx, vy)
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' AreaCodeDW is the first boundary point number, so adding it again
                            ' closes the ring.
                            NewVertice = shaplayer.Vertices.AddVertice(RefN(AreaCodeDW, 0), RefN(AreaCodeDW, 1))


                            Try
                                ' Reopens the reference table for each parcel. The first line
                                ' whose area letter, section prefix and section number match fills
                                ' fields 1–6. A missing table raises an IOException, which ends
                                ' the whole import, not just this file.
                                Using Fetch As New Microsoft.VisualBasic.FileIO.TextFieldParser(DataDir & "\References\" & AreaName & ".txt")
                                    Fetch.TextFieldType = FileIO.FieldType.Delimited
                                    Fetch.SetDelimiters(",")
                                    Dim uc_string As String = ""

                                    While Not Fetch.EndOfData

                                        currentrow = Fetch.ReadFields()

                                        If SnA = currentrow(0) And ByD = currentrow(2) And Srn = currentrow(6) Then
                                            shaplayer.Language = 120
                                            shaplayer.ShapeFields.Item(1).Value = currentrow(1)
                                            shaplayer.ShapeFields.Item(2).Value = currentrow(5)
                                            shaplayer.ShapeFields.Item(3).Value = currentrow(3) & "地政"
                                            shaplayer.ShapeFields.Item(4).Value = currentrow(6)
                                            shaplayer.ShapeFields.Item(5).Value = currentrow(7)
                                            shaplayer.ShapeFields.Item(6).Value = currentrow(8)
                                            Exit While
                                        End If
                                    End While
                                End Using
                            Catch ex As IO.IOException
                                MsgBox("地段代碼檔 " & DataDir & "\References\" & AreaName & ".txt" & "  不存在!!")
                                Exit Sub
                            End Try
                            '----------------------------------------------------------------------
                            frz = ""
                            ' The parcel number text is the main number alone when the sub number
                            ' is 0, and "main-sub" otherwise, such as "12-3". It is passed through
                            ' YSTCTools.YSTCTools.Encrypt and the result is stored in field 7.
                            If YH2 = 0 Then
                                frz = YSTCTools.YSTCTools.Encrypt(YH1, "<ENCRYPTION_KEY>")
                            Else
                                frz = YSTCTools.YSTCTools.Encrypt(YH1 & "-" & YH2, "<ENCRYPTION_KEY>")
                            End If

                            shaplayer.ShapeFields.Item(7).Value = frz

                            UC = 0
                            ' Looks for the .par row whose main and sub numbers match this parcel.
                            ' UC counts the rows checked. When the last row is reached without a
                            ' match, placeholder values are written. Either way, CreateShape runs
                            ' at most once per parcel, after its vertices and field values are
                            ' set.
                            For i = 0 To UBound(RefString, 1)
                                UC = UC + 1
                                If YH1 = RefString(i, 0) And YH2 = RefString(i, 1) Then
                                    shaplayer.ShapeFields.Item(8).Value = RefString(i, 2)
                                    shaplayer.ShapeFields.Item(9).Value = RefString(i, 3)

                                    ' Maps the .par land-use letter to a one-character code for
                                    ' field 10. Any letter not listed here gets "無".
                                    If RefString(i, 4) = "A" Then
                                        shaplayer.ShapeFields.Item(10).Value = "建"
                                    ElseIf RefString(i, 4) = "B" Then
                                        shaplayer.ShapeFields.Item(10).Value = "田"
                                    ElseIf RefString(i, 4) = "C" Then
                                        shaplayer.ShapeFields.Item(10).Value = "旱"
                                    ElseIf RefString(i, 4) = "D" Then
                                        shaplayer.ShapeFields.Item(10).Value = "雜"
                                    ElseIf RefString(i, 4) = "E" Then
                                        shaplayer.ShapeFields.Item(10).Value = "水"
                                    ElseIf RefString(i, 4) = "F" Then
                                        shaplayer.ShapeFields.Item(10).Value = "道"
                                    ElseIf RefString(i, 4) = "G" Then
                                        shaplayer.ShapeFields.Item(10).Value = "溜"
                                    ElseIf RefString(i, 4) = "H" Then
                                        shaplayer.ShapeFields.Item(10).Value = "原"
                                    ElseIf RefString(i, 4) = "J" Then
                                        shaplayer.ShapeFields.Item(10).Value = "林"
                                    ElseIf RefString(i, 4) = "K" Then
                                        shaplayer.ShapeFields.Item(10).Value = "養"
                                    ElseIf RefString(i, 4) = "L" Then
                                        shaplayer.ShapeFields.Item(10).Value = "墓"
                                    ElseIf RefString(i, 4) = "M" Then
                                        shaplayer.ShapeFields.Item(10).Value = "祠"
                                    ElseIf RefString(i, 4) = "N" Then
                                        shaplayer.ShapeFields.Item(10).Value = "鐵"
                                    ElseIf RefString(i, 4) = "P" Then
                                        shaplayer.ShapeFields.Item(10).Value = "公"
                                    ElseIf RefString(i, 4) = "Q" Then
                                        shaplayer.ShapeFields.Item(10).Value = "堤"
                                    ElseIf RefString(i, 4) = "R" Then
                                        shaplayer.ShapeFields.Item(10).Value = "池"
                                    ElseIf RefString(i, 4) = "S" Then
                                        shaplayer.ShapeFields.Item(10).Value = "溝"
                                    ElseIf RefString(i, 4) = "T" Then
                                        shaplayer.ShapeFields.Item(10).Value = "礦"
                                    ElseIf RefString(i, 4) = "U" Then
                                        shaplayer.ShapeFields.Item(10).Value = "線"
                                    ElseIf RefString(i, 4) = "V" Then
                                        shaplayer.ShapeFields.Item(10).Value = "牧"
                                    ElseIf RefString(i, 4) = "W" Then
                                        shaplayer.ShapeFields.Item(10).Value = "鹽"
                                    Else
                                        shaplayer.ShapeFields.Item(10).Value = "無"
                                    End If

                                    shaplayer.ShapeFields.Item(11).Value = RefString(i, 5)
                                    shaplayer.ShapeFields.Item(12).Value = RefString(i, 6)
                                    shaplayer.CreateShape()
                                    Exit For
                                ElseIf UC > UBound(RefString, 1) Then
                                    shaplayer.ShapeFields.Item(8).Value = "0"
                                    shaplayer.ShapeFields.Item(9).Value = "0"
                                    shaplayer.ShapeFields.Item(10).Value = "無"
                                    shaplayer.ShapeFields.Item(11).Value = "None"
                                    shaplayer.ShapeFields.Item(12).Value = "None"
                                    shaplayer.CreateShape()
                                End If
                            Next
                        Next
                        ' Hides the progress display before the style file is written and the
                        ' layer is loaded.
                        ToolStripProgressBar1.Visible = False
                        lbTEXT.Visible = False

                        ' Writes the .lbs label style file as fixed values plus three groups of
                        ' wr.Next(254) values, each between 0 and 253. Those random values differ
                        ' on every import.
                        wr = New System.Random
                        Dim Fexx2 As String
                        Fexx2 = LandCodeFilePath & ".lbs"
                        FileOpen(4, Fexx2, OpenMode.Output)
                        PrintLine(4, "5000,1,")
                        PrintLine(4, "1")
                        PrintLine(4, "6")
                        PrintLine(4, "1")
                        PrintLine(4, "Arial")
                        PrintLine(4, "11.25")
                        PrintLine(4, wr.Next(254))
                        PrintLine(4, wr.Next(254))
                        PrintLine(4, wr.Next(254))
                        PrintLine(4, "0")
                        PrintLine(4, "255")
                        PrintLine(4, "255")
                        PrintLine(4, "255")
                        PrintLine(4, "0")
                        PrintLine(4, "255")
                        PrintLine(4, "255")
                        PrintLine(4, "255")
                        PrintLine(4, wr.Next(254))
                        PrintLine(4, wr.Next(254))
                        PrintLine(4, wr.Next(254))
                        PrintLine(4, "1")
                        PrintLine(4, "0")
                        FileClose(4)
                        ' All handles are closed here before the new layer is loaded.
                        FileClose(1)
                        FileClose(2)
                        FileClose(3)
                        Dim b2 As Integer = 0
                        Dim cc1 As Integer
                        ' The legend's layer count before adding becomes the index passed to
                        ' showLabel, on the basis that the new layer is appended at the end.
                        b2 = Legend1.Layers.Count
                        cc1 = 0
                        AddShapeFile(LandCodeFilePath & ".shp", 1)
                        Call showLabel(cc1 + b2, LandCodeFilePath & ".shp")
                    Catch
                        ' Any failure while building this file logs the last parcel number and the
                        ' last point number read, which can come from an earlier step. It then
                        ' deletes the partial .shp, .shx, .dbf and .lbt files and moves on to the
                        ' next selected file.
                        iErrorState = True
                        MSG = MSG & OpenFileDialog1.SafeFileNames(ii1) & "轉檔失敗!!地號" & YH1 & "-" & YH2 & "有問題!問題點號:" & allend & vbCrLf
                        FileClose(1)
                        FileClose(2)
                        FileClose(3)
                        IO.File.Delete(LandCodeFilePath & ".shp")
                        IO.File.Delete(LandCodeFilePath & ".shx")
                        IO.File.Delete(LandCodeFilePath & ".dbf")
                        IO.File.Delete(LandCodeFilePath & ".lbt")
                    Finally
                        ' Closes handles 1–3 on both the success and the failure path, before the
                        ' next file reuses them.
                        FileClose(1)
                        FileClose(2)
                        FileClose(3)
                    End Try
                Else
                    ' A file with fewer than two lines is only logged and produces no output.
                    MSG = MSG & OpenFileDialog1.SafeFileNames(ii1) & "轉檔失敗!!  該地籍圖COA檔無資料!!" & vbCrLf
                    iErrorState = True
                End If

            Next

            If iErrorState = True Then
                ' Overwrites error.txt with every collected message. The user can then choose to
                ' open it in Notepad.
                FileOpen(5, DataDir & "\error.txt", OpenMode.Output)
                Print(5, MSG)
                FileClose(5)
                MsgBoxResault = MsgBox("所有檔案轉檔完成,但有資料匯入時發生錯誤而未被匯入,檢視錯誤資訊請開啟 " & DataDir & "\error.txt 檔案?", MsgBoxStyle.YesNo, "資料匯入完成!")
                Select Case MsgBoxResault
                    Case DialogResult.Yes
                        Shell("notepad.exe " & DataDir & "\error.txt ")
                End Select
            Else
                MsgBox("所有檔案轉檔完成!!!", , "資料匯入完成!")
            End If
            ' Hides the progress bar once every selected file has been processed, whether or not
            ' any of them failed.
            ToolStripProgressBar1.Visible = False
        End If

    End Sub


End Class
