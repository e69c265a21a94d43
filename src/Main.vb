' Builds a combined EDS text for a bus node and the modules configured in its slots. EDS files
' found in EDS_Path are parsed into one XML file per module in XML_Path. Generate_Catalog loads
' those files into HW_Database and into the catalog tree. The user drags catalog nodes into
' tvCube_Config, whose levels are the project root, the bus node, its lines and their slots;
' Generate_EDS then walks that tree, joins the bus node's section text with per-slot parameter and
' enumerator text read from the XML files, renumbers the parameters and fills rtfEDS and both
' grids. Tree node Names hold the family and Texts hold "PartNo - ProdName", and lookups rebuild
' the HW_Database key Family_PartNo from those two parts, so the catalog must exist before a
' project is loaded.
#Region "Imports"

Imports System.IO
Imports System.Xml

#End Region

Public Class Main

#Region "Global Variables Declarations"

    'File Sources
    Public EDS_Path As String            'Directory of EDS master and XML data files   
    ''' <summary>
    ''' Built in New as the application directory with the XML_Path_Setting text appended directly,
    ''' with no separator inserted between them.
    ''' </summary>
    Public XML_Path As String            'Directory to save XML temporary files
    Public PRJ_Path As String            'Path where project file will be saved

    'EDS Generator Settings
    Public MaxLineNo As Integer          'Max line number on the bus node
    ''' <summary>
    ''' A configuration has MaxLineNo lines of MaxModuleNo slots each. The tree built on drop or
    ''' load, the project file and the loops in Generate_EDS and SaveProject all assume exactly this
    ''' many lines and slots.
    ''' </summary>
    Public MaxModuleNo As Integer        'Max modular positon on the line
    ''' <summary>
    ''' Upper bound of the parameter and enumerator index scanned in Read_EDS_File. Entries numbered
    ''' above it are not copied to the XML file.
    ''' </summary>
    Public MaxParamNo As Integer         'Max value for a parameter number

    'IO Module Database
    Public HW_Database As New Collection

    'Configurations
    Public Family_56502 As String
    ''' <summary>
    ''' Family_56507 selects which XML files enter the catalog and which bus node gets the extra
    ''' diagnostics row. Family_56502 is the family assumed for project files whose first line has
    ''' no underscore.
    ''' </summary>
    Public Family_56507 As String

#End Region

#Region "Form Initialization"

    ''' <summary>
    ''' Every step runs inside one Try; any failure shows a message and ends the process. Settings
    ''' are read and the directories are created before ClearProject and Generate_Catalog, because
    ''' both of those need the tree root and XML_Path.
    ''' </summary>
    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Try

            'Initialize global variables
            Me.Text = My.Application.Info.Title & " Version " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString

            ' The slot Paste command writes the clipboard text into a slot, so clearing it here
            ' keeps text from other programs out of a Paste made before any Copy.
            My.Computer.Clipboard.Clear()

            'Initialize form components
            Tabs.Alignment = TabAlignment.Bottom
            Tabs.Dock = DockStyle.Fill

            tvHW_Catalog.Dock = DockStyle.Fill

            ' Node 0 is the project root that the rest of the class addresses as Nodes(0). Its
            ' tooltip matches the right-click label editing in tvCube_Config_MouseUp.
            tvCube_Config.AllowDrop = True
            tvCube_Config.ShowNodeToolTips = True
            tvCube_Config.Nodes.Add("Unknown Project")
            tvCube_Config.Nodes(0).ToolTipText = "Right-click to edit project name"
            tvCube_Config.Dock = DockStyle.Fill

            rtfEDS.Dock = DockStyle.Fill
            rtfEDS.WordWrap = False
            rtfEDS.ScrollBars = RichTextBoxScrollBars.Both
            rtfEDS.ReadOnly = True

            ' The grids are read-only for the user; rows come only from Generate_EDS, which clears
            ' and refills them on each run.
            dgIO_Map.AllowUserToAddRows = False
            dgIO_Map.AllowUserToDeleteRows = False
            dgIO_Map.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            dgIO_Map.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            dgIO_Map.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            dgIO_Map.Dock = DockStyle.Fill
            dgIO_Map.ReadOnly = True

            dgPart_List.AllowUserToAddRows = False
            dgPart_List.AllowUserToDeleteRows = False
            dgPart_List.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            dgPart_List.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            dgPart_List.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            dgPart_List.Dock = DockStyle.Fill
            dgPart_List.ReadOnly = True

            ' The progress bar is used as a 0 to 100 percentage by the import, catalog and EDS
            ' routines, and each of them sets it back to 0 when done.
            ProgressBar.Value = 0
            ProgressBar.AutoSize = False
            ProgressBar.Style = ProgressBarStyle.Continuous

            StatusLbl.TextAlign = ContentAlignment.MiddleLeft
            StatusLbl.Spring = True
            StatusLbl.Text = "Status:"

            StatusStrip.Update()

            'Read application settings
            MaxLineNo = My.Settings.Max_Line_No
            MaxModuleNo = My.Settings.Max_Module_No
            MaxParamNo = My.Settings.Max_Param_No

            ' XML_Path is created when missing because Read_EDS_File writes temp.xml there and
            ' Generate_Catalog lists it with Dir.
            XML_Path = My.Application.Info.DirectoryPath & My.Settings.XML_Path_Setting
            If Not Directory.Exists(XML_Path) Then Directory.CreateDirectory(XML_Path)

            ' An empty EDS path setting falls back to My Documents and is stored back, so the
            ' folder dialog in ImportEDS opens there next time.
            If My.Settings.EDS_Path_Setting.Length = 0 Then
                EDS_Path = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                My.Settings.EDS_Path_Setting = EDS_Path
            Else
                EDS_Path = My.Settings.EDS_Path_Setting
            End If

            ' An empty project path setting falls back to a fixed subfolder of My Documents.
            ' Unlike EDS_Path, this folder is created if it is missing.
            If My.Settings.PRJ_Path_Setting.Length = 0 Then
                PRJ_Path = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Obneria Standard EDS Projects"
                My.Settings.PRJ_Path_Setting = PRJ_Path
            Else
                PRJ_Path = My.Settings.PRJ_Path_Setting
            End If
            If Not Directory.Exists(PRJ_Path) Then Directory.CreateDirectory(PRJ_Path)

            Family_56502 = My.Settings.Family_56502
            Family_56507 = My.Settings.Family_56507

            ' Saves the defaults written above, so the fallback paths persist even when the user
            ' changes nothing.
            My.Settings.Save()

            ' ClearProject empties the configuration before the catalog is filled from the XML
            ' files already present in XML_Path.
            ClearProject()
            Generate_Catalog()

        Catch ex As Exception
            ' End stops the process at once, without the normal form closing events.
            MsgBox("Initialization error: " & ex.Message & vbNewLine & "Application will terminate!", MsgBoxStyle.Critical)
            End
        End Try

    End Sub

#End Region

#Region "Main Class Subs"

#Region "Import EDS"

    ''' <summary>
    ''' Imports every *.eds file in EDS_Path and then rebuilds the catalog once. Read_EDS_File
    ''' reports its own errors and returns, so one bad file does not stop the remaining files.
    ''' </summary>
    Private Sub Import_EDS()

        Try
            ' The first pass only counts the files, so the second pass can scale the progress bar
            ' to the real number of files.
            Dim n As Integer = 0
            Dim cEDSFile As String = Dir(EDS_Path & "\*.eds", FileAttribute.Normal)
            Do While cEDSFile <> ""
                n += 1
                cEDSFile = Dir()
            Loop

            If n > 0 Then
                Dim c As Integer = 0
                cEDSFile = Dir(EDS_Path & "\*.eds", FileAttribute.Normal)
                Do While cEDSFile <> ""
                    c += 1
                    ' Percentage of files started: with n = 4 the bar reads 25, 50, 75 and 100.
                    ProgressBar.Value = CInt(c * 100 / n)
                    StatusLbl.Text = "Status: Importing " & cEDSFile & " file..."
                    StatusStrip.Update()
                    ' Dir keeps one shared enumeration state, so nothing called inside this loop
                    ' may call Dir itself. Read_EDS_File does not; Generate_Catalog does and is
                    ' called only after the loop has finished.
                    Read_EDS_File(cEDSFile, MaxParamNo)
                    cEDSFile = Dir()
                Loop
                ' The catalog is rebuilt only when at least one file was found. Otherwise the user
                ' is told that the folder has no EDS files.
                Generate_Catalog()
            Else
                MsgBox("No EDS file to import at " & EDS_Path & "!", MsgBoxStyle.Critical)
            End If

            ProgressBar.Value = 0
            StatusLbl.Text = "Status:"

            StatusStrip.Update()

        Catch ex As Exception
            MsgBox("Error importing EDS file: " & ex.Message, MsgBoxStyle.Critical)
            ProgressBar.Value = 0
            StatusLbl.Text = "Status:"
            StatusStrip.Update()
        End Try

    End Sub

    'Read EDS File to extract module configuration and parameters
    Private Sub Read_EDS_File(ByVal EDS_File As String, ByVal Max_No_Param As Integer)

        'This function parses the EDS-File to collections (later to XML)

        Dim xmlsettings As New XmlWriterSettings
        ' collect maps "Section_Key" to the raw value text found between "=" and ";". Step 2 takes
        ' the family from it, and step 3 writes the chosen keys to an XML file named after the
        ' family and product code.
        Dim xWriter As XmlWriter
        Dim collect As New Collection
        Dim i, j, k, p, fileLine As Integer
        Dim key, value, linecontent As String
        Dim reader As StreamReader = Nothing
        Dim section As String

        'Step 1: Load file and extract the key and values to a collection.
        Try
            linecontent = ""
            section = ""
            fileLine = 1
            reader = New StreamReader(EDS_Path & "\" & EDS_File)
            value = reader.ReadLine
            Do

                ' Tabs become spaces and everything from the first "$" onward is cut off as a
                ' comment before the line is trimmed.
                value = value.Replace(ControlChars.Tab, " ")
                i = value.IndexOf("$")
                If i > -1 Then
                    value = value.Substring(0, i)
                End If

                value = Trim(value)

                If value.Length > 0 Then
                    ' Non-empty lines are concatenated without a separator until a ";" appears, so
                    ' an entry split as "Param1 = 0," and "6,...;" becomes "Param1 = 0,6,...;".
                    linecontent &= value

                    ' A header such as "[Device]" sets section to "Device" for the keys that
                    ' follow. A "[" without "]" on the accumulated text aborts the import of this
                    ' file.
                    If linecontent.Substring(0, 1) = "[" Then
                        p = linecontent.IndexOf("]")
                        If p > -1 Then
                            section = Trim(linecontent.Substring(1, p - 1))
                            linecontent = ""
                        Else
                            MsgBox("""]"" expected at line" & fileLine & " at file " & EDS_File & "!" & vbNewLine & "Import failed!!!", MsgBoxStyle.Critical)
                            Exit Sub
                        End If
                    Else
                        ' While no ";" has appeared yet, the text stays in linecontent and is
                        ' completed by the next line. Text after the first ";" on the same line is
                        ' dropped when linecontent is reset.
                        p = linecontent.IndexOf(";")
                        If p > -1 Then
                            i = linecontent.IndexOf("=", 0)
                            If i > -1 Then
                                key = Trim(linecontent.Substring(0, i))
                                ' A "1_" prefix is removed, so "1_Default" and "Default" give the
                                ' same key.
                                If key.Substring(0, 2) = "1_" Then
                                    key = key.Substring(2, key.Length - 2)
                                End If
                                ' In section "Device", the line "ProdCode = 55;" gives key
                                ' "Device_ProdCode" with value "55".
                                key = section & "_" & key

                                value = Trim(linecontent.Substring(i + 1, p - i - 1))

                                ' Collection.Add throws on a key that already exists, so a key
                                ' repeated within one section ends in the read error message below
                                ' and nothing is written for this file.
                                collect.Add(value, key)
                                linecontent = ""
                            Else
                                MsgBox("""="" expected at line" & fileLine & " at file " & EDS_File & "!" & vbNewLine & "Import failed!!!", MsgBoxStyle.Critical)
                                Exit Sub
                            End If
                        End If
                    End If

                End If

                value = reader.ReadLine
                ' fileLine counts physical lines and is used only in the error messages.
                fileLine += 1
            Loop Until value Is Nothing

            reader.Close()
        Catch ex As Exception
            MsgBox("Read error at line" & fileLine & " at file " & EDS_File & "!" & vbNewLine & ex.Message & vbNewLine & "Import failed!!!", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ' Closes the reader on both the normal and the error path, including the early Exit
            ' Sub for syntax errors.
            If reader IsNot Nothing Then reader.Close()
        End Try

        'Step 2: Extract modular information on Device_Modular section
        Dim cFamily As String = ""
        Dim xmlfilename_Module As String = ""
        Dim k1 As Integer

        ' The family is the text between the first and second commas of Modular/Rack1: "1,FAM,2"
        ' gives "FAM". With fewer than two commas cFamily stays empty and step 3 writes no XML
        ' file at all.
        If collect.Contains("Modular_Rack1") = True Then
            value = collect("Modular_Rack1")
            k = 0
            If value.Length > 0 Then
                j = 0
                Do While j < value.Length
                    key = value.Substring(j, 1)
                    If key = "," Then
                        k += 1
                        If k = 1 Then
                            k1 = j
                        ElseIf k = 2 Then
                            cFamily = value.Substring(k1 + 1, j - k1 - 1)
                            Exit Do
                        End If
                    End If
                    j += 1
                Loop
            End If
        End If

        'Step 3: Generate XML File
        If cFamily.Length > 0 Then
            Try
                xmlsettings.Indent = True
                xmlsettings.IndentChars = "    "
                ' Writing goes to temp.xml first and the file is renamed only after the document
                ' is complete. A critical-key Exit Sub therefore leaves just temp.xml, which
                ' Generate_Catalog skips.
                xWriter = XmlWriter.Create(XML_Path & "\temp.xml", xmlsettings)
                Using (xWriter)

                    'Starting file creation
                    xWriter.WriteStartElement("Module")
                    xWriter.WriteAttributeString("Family", cFamily)

                    'File Section
                    xWriter.WriteStartElement("File")
                    ' For keys passed as critical, a missing key shows a message and stops the
                    ' import of this file. The other keys are written only when they are present.
                    If Not WriteXMLAttribute(collect, xWriter, "File", "DescText", EDS_File, True) Then Exit Sub
                    If Not WriteXMLAttribute(collect, xWriter, "File", "CreateDate", EDS_File, True) Then Exit Sub
                    If Not WriteXMLAttribute(collect, xWriter, "File", "CreateTime", EDS_File, True) Then Exit Sub
                    WriteXMLAttribute(collect, xWriter, "File", "ModDate", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "File", "ModTime", EDS_File, False)
                    If Not WriteXMLAttribute(collect, xWriter, "File", "Revision", EDS_File, True) Then Exit Sub
                    xWriter.WriteEndElement()

                    'Device Section
                    xWriter.WriteStartElement("Device")
                    If Not WriteXMLAttribute(collect, xWriter, "Device", "VendCode", EDS_File, True) Then Exit Sub
                    If Not WriteXMLAttribute(collect, xWriter, "Device", "VendName", EDS_File, True) Then Exit Sub
                    If Not WriteXMLAttribute(collect, xWriter, "Device", "ProdType", EDS_File, True) Then Exit Sub
                    If Not WriteXMLAttribute(collect, xWriter, "Device", "ProdTypeStr", EDS_File, True) Then Exit Sub
                    If Not WriteXMLAttribute(collect, xWriter, "Device", "ProdCode", EDS_File, True) Then Exit Sub
                    If Not WriteXMLAttribute(collect, xWriter, "Device", "MajRev", EDS_File, True) Then Exit Sub
                    If Not WriteXMLAttribute(collect, xWriter, "Device", "MinRev", EDS_File, True) Then Exit Sub
                    If Not WriteXMLAttribute(collect, xWriter, "Device", "ProdName", EDS_File, True) Then Exit Sub
                    WriteXMLAttribute(collect, xWriter, "Device", "Catalog", EDS_File, False)
                    xWriter.WriteEndElement()

                    'IO_Info Section
                    xWriter.WriteStartElement("IO_Info")
                    WriteXMLAttribute(collect, xWriter, "IO_Info", "Default", EDS_File, False)                 'In 56507 the keyword was changed from "Default" to "1_Default"
                    WriteXMLAttribute(collect, xWriter, "IO_Info", "PollInfo", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "IO_Info", "COSInfo", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "IO_Info", "CyclicInfo", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "IO_Info", "Input1", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "IO_Info", "Output1", EDS_File, False)
                    xWriter.WriteEndElement()

                    'ParamClass Section
                    xWriter.WriteStartElement("ParamClass")
                    WriteXMLAttribute(collect, xWriter, "ParamClass", "MaxInst", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "ParamClass", "Descriptor", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "ParamClass", "CfgAssembly", EDS_File, False)
                    xWriter.WriteEndElement()

                    'Params Section (Param(i),ProxyParam(i), ProxiedParam(i))
                    xWriter.WriteStartElement("Params")
                    ' The three loops write every Param entry before any ProxyParam or
                    ' ProxiedParam entry. Read_BusNode_XML_File stops at the first element name
                    ' containing "Proxy" and relies on this order.
                    For i = 1 To Max_No_Param
                        If collect.Contains("Params_Param" & i) = True Then
                            xWriter.WriteElementString("Param" & i, collect("Params_Param" & i))
                        End If
                    Next i
                    For i = 1 To Max_No_Param
                        If collect.Contains("Params_ProxyParam" & i) = True Then
                            xWriter.WriteElementString("ProxyParam" & i, collect("Params_ProxyParam" & i))
                        End If
                    Next i
                    For i = 1 To Max_No_Param
                        If collect.Contains("Params_ProxiedParam" & i) = True Then
                            xWriter.WriteElementString("ProxiedParam" & i, collect("Params_ProxiedParam" & i))
                        End If
                    Next i
                    xWriter.WriteEndElement()

                    'Enumerations
                    xWriter.WriteStartElement("EnumPar")
                    ' Enum, ProxydEnum and ProxiedEnum are interleaved by index.
                    ' Read_BusNode_XML_File stops at the first ProxydEnum element, so only
                    ' enumerators that appear before it reach the bus node text.
                    For i = 1 To Max_No_Param
                        If collect.Contains("Params_Enum" & i) = True Then
                            xWriter.WriteElementString("Enum" & i, collect("Params_Enum" & i))
                        End If
                        If collect.Contains("Params_ProxyEnum" & i) = True Then
                            xWriter.WriteElementString("ProxydEnum" & i, collect("Params_ProxyEnum" & i))
                        End If
                        If collect.Contains("Params_ProxiedEnum" & i) = True Then
                            xWriter.WriteElementString("ProxiedEnum" & i, collect("Params_ProxiedEnum" & i))
                        End If
                    Next i
                    xWriter.WriteEndElement()

                    'Assembly Section
                    xWriter.WriteStartElement("Assembly")
                    WriteXMLAttribute(collect, xWriter, "Assembly", "Revision", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "Assem1", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "Assem2", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "ProxyAssem3", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "ProxyAssem4", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "ProxyAssem10", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "ProxyAssem12", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "ProxiedAssem3", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "ProxiedAssem4", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "ProxiedAssem10", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Assembly", "ProxiedAssem12", EDS_File, False)
                    xWriter.WriteEndElement()

                    'Modular Section
                    'Note: It has to be remade when a new modular file is imported to have all modules on bus node available as working modules!
                    xWriter.WriteStartElement("Modular")
                    WriteXMLAttribute(collect, xWriter, "Modular", "Width", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Modular", "Rack1", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Modular", "GenericID", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Modular", "ExternalIDExactMatch", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Modular", "Query", EDS_File, False)
                    WriteXMLAttribute(collect, xWriter, "Modular", "ExternalID", EDS_File, False)
                    xWriter.WriteEndElement()

                    'Create xml file end tag
                    xWriter.WriteEndElement()

                    xWriter.Close()

                    ' The final name is Family_ProdCode.xml. A file already there is deleted
                    ' first, so Rename does not fail and a reimported module replaces its old
                    ' data.
                    xmlfilename_Module = XML_Path & "\" & cFamily & "_" & collect("Device_ProdCode") & ".xml"
                    If File.Exists(xmlfilename_Module) = True Then File.Delete(xmlfilename_Module)
                    Rename(XML_Path & "\temp.xml", xmlfilename_Module)
                End Using
            Catch ex As Exception
                MsgBox("Write error on " & xmlfilename_Module & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If

    End Sub

    'Generate Catalog from XML Files
    Private Sub Generate_Catalog()

        Try
            ' The database is rebuilt from scratch. Collection.Add throws on a repeated
            ' Family_PartNo key, which ends the rebuild in the Catch below.
            HW_Database.Clear()

            Dim n As Integer = 0
            ' The count includes temp.xml when it exists, so the first half of the bar may stop
            ' short of 50.
            Dim xmlfile As String = Dir(XML_Path & "\*.xml", FileAttribute.Normal)
            Do While xmlfile <> ""
                n += 1
                xmlfile = Dir()
            Loop

            Dim no As Integer = 0
            xmlfile = Dir(XML_Path & "\*.xml", FileAttribute.Normal)
            Do Until xmlfile = ""
                ' temp.xml is an unfinished write from Read_EDS_File and is never loaded.
                If xmlfile = "temp.xml" Then xmlfile = Dir() : Continue Do

                no += 1
                ' Reading the files fills the first half of the bar; the two tree passes below
                ' fill 50 to 75 and 75 to 100.
                ProgressBar.Value = CInt(no * 50 / n)
                StatusLbl.Text = "Status: Reading " & xmlfile & " data..."
                StatusStrip.Update()

                Dim obj As New IO_Module

                Dim xmlfiledata = System.Xml.XmlReader.Create(XML_Path & "\" & xmlfile)
                Using (xmlfiledata)

                    xmlfiledata.ReadToFollowing("Module")
                    obj.Family = xmlfiledata.GetAttribute("Family")

                    xmlfiledata.ReadToFollowing("Device")
                    ' Double quotes are stripped from Catalog and ProdName, because the EDS values
                    ' keep their quotes. PartNo then becomes part of the HW_Database key and the
                    ' start of the tree node text.
                    obj.PartNo = Replace(xmlfiledata.GetAttribute("Catalog"), """", "")
                    obj.ProdName = Replace(xmlfiledata.GetAttribute("ProdName"), """", "")
                    obj.ProdCode = xmlfiledata.GetAttribute("ProdCode")
                    obj.ProdType = xmlfiledata.GetAttribute("ProdType")

                    Dim buffer As String
                    Dim [cChar] As String
                    Dim aCount As Integer
                    Dim sPos As Integer
                    Dim ePos As Integer

                    xmlfiledata.ReadToFollowing("Assembly")
                    ' Input size comes from Assem1, or else ProxiedAssem3, or else ProxiedAssem10.
                    ' The field between the 6th and 7th commas is read as a bit count and divided
                    ' by 8.
                    buffer = xmlfiledata.GetAttribute("Assem1")
                    If buffer = Nothing Then
                        buffer = xmlfiledata.GetAttribute("ProxiedAssem3")
                        If buffer = Nothing Then buffer = xmlfiledata.GetAttribute("ProxiedAssem10")
                    End If

                    aCount = 0
                    If buffer <> Nothing Then

                        For i = 0 To buffer.Length - 1
                            [cChar] = buffer.Substring(i, 1)
                            If [cChar] = "," Then
                                aCount += 1
                                If aCount = 6 Then
                                    sPos = i
                                ElseIf aCount = 7 Then
                                    ePos = i
                                    Exit For
                                End If
                            End If
                        Next i
                        ' With "a,b,c,d,e,f,32,g" the field is "32" and InputLength becomes 4.
                        ' CInt rounds a partial byte, so 12 bits gives 2.
                        buffer = buffer.Substring(sPos + 1, ePos - sPos - 1)
                        obj.InputLength = CInt(Val(buffer) / 8)
                    Else
                        obj.InputLength = 0
                    End If

                    buffer = xmlfiledata.GetAttribute("Assem2")
                    If buffer = Nothing Then
                        buffer = xmlfiledata.GetAttribute("ProxiedAssem4")
                        If buffer = Nothing Then buffer = xmlfiledata.GetAttribute("ProxiedAssem12")
                    End If

                    aCount = 0
                    If buffer <> Nothing Then

                        For i = 0 To buffer.Length - 1
                            [cChar] = buffer.Substring(i, 1)
                            If [cChar] = "," Then
                                aCount += 1
                                If aCount = 6 Then
                                    sPos = i
                                ElseIf aCount = 7 Then
                                    ePos = i
                                    Exit For
                                End If
                            End If
                        Next i
                        buffer = buffer.Substring(sPos + 1, ePos - sPos - 1)
                        obj.OutputLength = CInt(Val(buffer) / 8)
                    Else
                        obj.OutputLength = 0
                    End If

                    xmlfiledata.ReadToFollowing("Modular")
                    ' Everything after the 8th comma of Rack1 becomes Modular. The tree code below
                    ' reads "0" as a bus node and any other non-empty value as a module.
                    buffer = xmlfiledata.GetAttribute("Rack1")

                    aCount = 0
                    If buffer <> Nothing Then
                        For i = 0 To buffer.Length - 1
                            [cChar] = buffer.Substring(i, 1)
                            If [cChar] = "," Then
                                aCount += 1
                                If aCount = 8 Then
                                    obj.Modular = buffer.Substring(i + 1, buffer.Length - i - 1)
                                    Exit For
                                End If
                            End If
                        Next i
                    Else
                        obj.Modular = ""
                    End If

                    ' Only objects of family Family_56507 are stored. Files of other families are
                    ' read and then dropped.
                    If obj.Family = Family_56507 Then
                        HW_Database.Add(obj, obj.Family & "_" & obj.PartNo)
                    End If

                End Using

                xmlfile = Dir()
            Loop

            tvHW_Catalog.BeginUpdate()
            ' BeginUpdate above keeps the tree from redrawing while it is cleared and refilled.
            tvHW_Catalog.Nodes.Clear()
            If HW_Database.Count > 0 Then

                Dim x As IO_Module

                no = 0
                For Each x In HW_Database
                    ' The first pass adds bus nodes at the top level with Name set to the family,
                    ' so they exist before the module pass looks them up.
                    If x.Modular = "0" Then
                        no += 1
                        ProgressBar.Value = CInt(50 + no * 25 / HW_Database.Count)
                        StatusLbl.Text = "Status: Inserting " & xmlfile & " on catalog..."
                        StatusStrip.Update()

                        tvHW_Catalog.Nodes.Add(x.Family, x.PartNo & " - " & x.ProdName)
                    End If
                Next

                no = 0
                For Each x In HW_Database
                    ' Modules need a non-empty Modular value other than "0" and a ProdCode longer
                    ' than three characters. Entries failing these tests stay in HW_Database but
                    ' get no tree node.
                    If x.Modular.Length > 0 And x.Modular <> "0" And x.ProdCode.Length > 3 Then
                        no += 1
                        ProgressBar.Value = CInt(75 + no * 25 / HW_Database.Count)
                        StatusLbl.Text = "Status: Inserting " & xmlfile & " on catalog..."
                        StatusStrip.Update()
                        ' Nodes(x.Family) returns the first top-level node whose Name is the
                        ' family, so a module is placed under the first bus node of its family.
                        tvHW_Catalog.Nodes(x.Family).Nodes.Add(x.Family, x.PartNo & " - " & x.ProdName)
                    End If
                Next

            End If
            ' Sorting by text puts the nodes in part number order, since the text starts with
            ' PartNo.
            tvHW_Catalog.Sort()
            tvHW_Catalog.ExpandAll()
            tvHW_Catalog.EndUpdate()

            ProgressBar.Value = 0
            StatusLbl.Text = "Status:"
            StatusStrip.Update()

        Catch ex As Exception
            ' EndUpdate is repeated here so that an error does not leave the tree frozen.
            tvHW_Catalog.EndUpdate()
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
            ProgressBar.Value = 0
            StatusLbl.Text = "Status:"
            StatusStrip.Update()
        End Try

    End Sub

    'Generate EDS File
    Private Sub Generate_EDS()

        ' Builds the EDS in one string: the bus node's static sections, the parameters of each
        ' occupied slot, the save parameter, then the bus node and module enumerators. After that,
        ' every ParamN is renumbered to a consecutive number. Byte offsets for the IO map and the
        ' quantities for the part list are built in the same pass.
        Try
            Dim buffer As String
            Dim i, j As Integer
            Dim InputRange, OutputRange As String
            Dim StartByte, OutputByte As Integer
            Dim LineNo, ModuleNo, cMod, ModCnt As Integer
            Dim cLine As String
            Dim paramList As New System.Collections.ArrayList
            Dim BusNode As IO_Module, cModule As IO_Module, BusNode_Dia As IO_Module
            Dim cPartNo As String

            'Clear data conteiners
            dgIO_Map.Rows.Clear()
            ' The grids are cleared before the early exit, so removing the bus node also empties
            ' them.
            dgPart_List.Rows.Clear()

            'Generate static part of the EDS
            If tvCube_Config.Nodes(0).Nodes.Count = 0 Then Exit Sub

            ' The HW_Database key is the node Name (family), "_" and the text before " -". Node
            ' text "P1 - Node" with Name "F" gives key "F_P1".
            BusNode = HW_Database(tvCube_Config.Nodes(0).Nodes(0).Name & "_" & tvCube_Config.Nodes(0).Nodes(0).Text.Substring(0, tvCube_Config.Nodes(0).Nodes(0).Text.IndexOf(" -")))

            If BusNode.InputLength > 0 Then
                ' Ranges use inclusive byte indexes: an input length of 4 gives "0...3". A length
                ' of 0 leaves the range empty.
                InputRange = "0..." & BusNode.InputLength - 1
            Else
                InputRange = ""
            End If
            If BusNode.OutputLength > 0 Then
                OutputRange = "0..." & BusNode.OutputLength - 1
            Else
                OutputRange = ""
            End If

            dgIO_Map.Rows.Add("0", BusNode.PartNo, BusNode.ProdName, BusNode.InputLength, BusNode.OutputLength, InputRange, OutputRange)
            dgPart_List.Rows.Add(1, 1, BusNode.PartNo, BusNode.ProdName)
            ' StartByte and OutputByte are the next free input and output byte. The first module
            ' starts right after the bus node's bytes.
            StartByte = BusNode.InputLength
            OutputByte = BusNode.OutputLength
            ModCnt = 0

            'Generate EDS header
            buffer = "$ EDS file generated by " & My.Application.Info.Title & " Version " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & vbNewLine & vbNewLine
            ' The XML path uses the node text only up to the first space. It names
            ' Family_ProdCode.xml only while that first word of the part number equals the product
            ' code.
            buffer &= Read_BusNode_XML_File(XML_Path & "\" & tvCube_Config.Nodes(0).Nodes(0).Name & "_" & tvCube_Config.Nodes(0).Nodes(0).Text.Substring(0, tvCube_Config.Nodes(0).Nodes(0).Text.IndexOf(" ")) & ".xml", False)

            ' The value of ModDate is replaced with the current date as MM-DD-YYYY. The match on
            ' "ModDate =" depends on Read_BusNode_XML_File writing "Name = value;", and the text
            ' from the ";" onward is kept.
            i = buffer.IndexOf("ModDate =")
            If i > -1 Then
                j = buffer.IndexOf(";", i)
                buffer = buffer.Substring(0, i + 9) & " " & Format(Month(Now), "00") & "-" & Format(DateAndTime.Day(Now), "00") & "-" & Format(Year(Now), "0000") & buffer.Substring(j)
            End If
            i = buffer.IndexOf("ModTime =")
            If i > -1 Then
                j = buffer.IndexOf(";", i)
                buffer = buffer.Substring(0, i + 9) & " " & Format(Hour(Now), "00") & ":" & Format(Minute(Now), "00") & ":" & Format(Second(Now), "00") & buffer.Substring(j)
            End If
            ' The first "Revision =" is the one in [File], because that section is written first.
            ' Its value becomes the application's Major.Minor version.
            i = buffer.IndexOf("Revision =")
            If i > -1 Then
                j = buffer.IndexOf(";", i)
                buffer = buffer.Substring(0, i + 10) & " " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & buffer.Substring(j)
            End If
            ' Cutting at j - 1 puts the project name before the closing quote: "Node"; with
            ' project P becomes "Node - P";.
            i = buffer.IndexOf("ProdName =")
            If i > -1 Then
                j = buffer.IndexOf(";", i)
                buffer = buffer.Substring(0, j - 1) & " - " & tvCube_Config.Nodes(0).Text & buffer.Substring(j - 1)
            End If

            ' eMod collects each module's enumerator text while the parameters are added to
            ' buffer, because the enumerators must follow the bus node's [EnumPar] header, which
            ' is appended later.
            Dim eMod As String = ""
            Dim k As Integer = 0
            cMod = 0
            ' aModNo counts all slots, empty or not, so the bar tracks slots visited rather than
            ' modules found.
            Dim aModNo As Integer = MaxLineNo * MaxModuleNo

            For LineNo = 0 To MaxLineNo - 1
                For ModuleNo = 0 To MaxModuleNo - 1
                    cMod += 1
                    ProgressBar.Value = CInt(cMod * 100 / aModNo)
                    StatusLbl.Text = "Status: Processing data (1/3)..."
                    StatusStrip.Update()
                    ' Empty slots do not increase k, so module numbers are consecutive over
                    ' occupied slots. When X00 is empty and X01 is filled, the module at X01 is
                    ' module 1 and its parameters are numbered from 1000.
                    If tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.IndexOf("Empty") > -1 Then
                        'Skip the line is the slot is empty!
                    Else
                        k += 1

                        ' cPartNo is the slot text before " -". The four part numbers tested below
                        ' are read from fixed Family_56507 files instead of the file named from
                        ' the slot text.
                        cPartNo = tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.Substring(0, tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.IndexOf(" -"))
                        If cPartNo = "56658 DO08" Then
                            'Special treatment for the 3-bytes 56658 DO08 module (only 1 byte needed)
                            buffer &= Read_Module_XML_File(XML_Path & "\" & Family_56507 & "_55000.xml", k, LineNo, ModuleNo, False)
                            eMod &= Read_Module_XML_File(XML_Path & "\" & Family_56507 & "_55000.xml", k, LineNo, ModuleNo, True)
                        ElseIf cPartNo = "56658 DO16" Then
                            'Special treatment for the 3-bytes 56658 DO16 module (only 2 bytes needed)
                            buffer &= Read_Module_XML_File(XML_Path & "\" & Family_56507 & "_55001.xml", k, LineNo, ModuleNo, False)
                            eMod &= Read_Module_XML_File(XML_Path & "\" & Family_56507 & "_55001.xml", k, LineNo, ModuleNo, True)
                        ElseIf cPartNo = "56658 DO24" Then
                            'Special treatment for the 3-bytes 56658 DO24 module (only 3 bytes needed)
                            buffer &= Read_Module_XML_File(XML_Path & "\" & Family_56507 & "_55002.xml", k, LineNo, ModuleNo, False)
                            eMod &= Read_Module_XML_File(XML_Path & "\" & Family_56507 & "_55002.xml", k, LineNo, ModuleNo, True)
                        ElseIf cPartNo = "56658 DO32" Then
                            'Special treatment for the 3-bytes 56658 DO32 module (all 4 bytes needed)
                            buffer &= Read_Module_XML_File(XML_Path & "\" & Family_56507 & "_55003.xml", k, LineNo, ModuleNo, False)
                            eMod &= Read_Module_XML_File(XML_Path & "\" & Family_56507 & "_55003.xml", k, LineNo, ModuleNo, True)
                        Else
                            'Regular modules
                            buffer &= Read_Module_XML_File(XML_Path & "\" & tvCube_Config.Nodes(0).Nodes(0).Name & "_" & tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.Substring(0, tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.IndexOf(" ")) & ".xml", k, LineNo, ModuleNo, False)
                            eMod &= Read_Module_XML_File(XML_Path & "\" & tvCube_Config.Nodes(0).Nodes(0).Name & "_" & tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.Substring(0, tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.IndexOf(" ")) & ".xml", k, LineNo, ModuleNo, True)
                        End If

                        ' The slot node's Name holds the family, which DragDrop and LoadProject
                        ' set when the slots are created.
                        cModule = HW_Database(tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Name & "_" & tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.Substring(0, tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.IndexOf(" -")))

                        If cModule.InputLength > 0 Then
                            ' A bus node with 4 input bytes followed by a module with 2 gives
                            ' "4...5", and StartByte then moves to 6.
                            InputRange = CStr(StartByte) & "..." & StartByte + cModule.InputLength - 1
                        Else
                            InputRange = ""
                        End If
                        If cModule.OutputLength > 0 Then
                            OutputRange = CStr(OutputByte) & "..." & OutputByte + cModule.OutputLength - 1
                        Else
                            OutputRange = ""
                        End If

                        dgIO_Map.Rows.Add(k, cModule.PartNo, cModule.ProdName, cModule.InputLength, cModule.OutputLength, InputRange, OutputRange)

                        'Update Part List Sheet
                        For ModCnt = 0 To dgPart_List.Rows.Count - 1
                            ' The part list is searched by PartNo in column 2. A match adds 1 to
                            ' the quantity in column 1. Reaching the last row without a match adds
                            ' a new row numbered after the existing ones, and the bus node row
                            ' guarantees that at least one row exists.
                            If dgPart_List.Rows(ModCnt).Cells(2).Value = cModule.PartNo Then
                                dgPart_List.Rows(ModCnt).Cells(1).Value += 1
                                Exit For
                            Else
                                If ModCnt = dgPart_List.Rows.Count - 1 Then
                                    dgPart_List.Rows.Add(dgPart_List.Rows.Count + 1, 1, cModule.PartNo, cModule.ProdName)
                                End If
                            End If
                        Next

                        ' Offsets grow only for occupied slots, because empty slots skip this
                        ' block.
                        StartByte = StartByte + cModule.InputLength
                        OutputByte = OutputByte + cModule.OutputLength

                    End If

                Next ModuleNo
            Next LineNo

            ' The save parameter is added as Param17000 so that it stays last when the parameters
            ' are renumbered by order of appearance.
            buffer &= vbNewLine & Chr(9) & "$ Bus node SAVE parameter" & vbNewLine & vbNewLine
            buffer &= Chr(9) & "Param17000 = 0,6,""20 64 24 01 30 14"",0x0002,0xC1,1,""Set Parameters"","""",""""," & _
                      "0,1,0,1,1,1,0,0,0,0,0,0;" & vbNewLine

            'Agregar exepcion para LXM28 Diagnostics modules
            If tvCube_Config.Nodes(0).Nodes(0).Name = Family_56507 Then
                ' For Family_56507 bus nodes the catalog must contain the entry
                ' "<Family_56507>_56507 Diagnostics". A missing key makes the Collection throw,
                ' and the error message below ends the generation. Its bytes follow the last
                ' module's bytes.
                BusNode_Dia = HW_Database(Family_56507 & "_56507 Diagnostics")
                If BusNode_Dia.InputLength > 0 Then
                    InputRange = CStr(StartByte) & "..." & StartByte + BusNode_Dia.InputLength - 1
                Else
                    InputRange = ""
                End If
                If BusNode_Dia.OutputLength > 0 Then
                    OutputRange = CStr(OutputByte) & "..." & OutputByte + BusNode_Dia.OutputLength - 1
                Else
                    OutputRange = ""
                End If

                dgIO_Map.Rows.Add("0", BusNode_Dia.PartNo, BusNode_Dia.ProdName, BusNode_Dia.InputLength, BusNode_Dia.OutputLength, InputRange, OutputRange)

                StartByte = StartByte + BusNode_Dia.InputLength
                OutputByte = OutputByte + BusNode_Dia.OutputLength

            End If

            'Add IO_Info section
            dgIO_Map.Rows.Add("", "Total Bytes", "", StartByte, OutputByte, "", "")
            ' "Input1 =" is 8 characters, so the blank at i + 8 is replaced with the total input
            ' byte count in hex: 26 bytes gives "Input1 = 0x1A,". Output1 works the same way, one
            ' character further.
            i = buffer.IndexOf("Input1 = ,")
            If i > -1 Then buffer = buffer.Substring(0, i + 8) & " 0x" & Hex(StartByte) & buffer.Substring(i + 8 + 1)
            i = buffer.IndexOf("Output1 = ,")
            If i > -1 Then buffer = buffer.Substring(0, i + 9) & " 0x" & Hex(OutputByte) & buffer.Substring(i + 9 + 1)

            ' The bus node's enumerators open the [EnumPar] section, and the module enumerators
            ' follow from eMod.
            buffer &= Read_BusNode_XML_File(XML_Path & "\" & tvCube_Config.Nodes(0).Nodes(0).Name & "_" & tvCube_Config.Nodes(0).Nodes(0).Text.Substring(0, tvCube_Config.Nodes(0).Nodes(0).Text.IndexOf(" ")) & ".xml", True)
            buffer &= eMod

            'Post-processing to avoid parameter error
            buffer &= vbNewLine & vbTab & "$ Bus node SAVE enumerator" & vbNewLine & vbNewLine
            ' This enumerator keeps the number 17000 so that it is renumbered together with the
            ' matching parameter.
            buffer &= vbTab & "Param17000 = ""Parameters not Stored"",""Save all Parameters"";" & vbNewLine

            'Verify used modules
            StatusLbl.Text = "Status: Processing data (2/3)..."
            paramList.Clear()
            ' Only lines between [Params] and [EnumPar] are scanned, so the order of appearance of
            ' the parameter definitions sets the new numbers.
            j = buffer.IndexOf("[EnumPar]")                      ' Find the last nunber passed on EDS file
            ' Skips "[Params]" (8 characters) and the CR LF after it (2), so k starts at the first
            ' line of the section.
            k = buffer.IndexOf("[Params]") + 10
            Do While k < j
                i = buffer.IndexOf(Chr(13) + Chr(10), k)
                cLine = buffer.Substring(k, i - k)
                If cLine.Contains("Param") And cLine.Contains(" = ") Then
                    ' Val reads the digits after "Param". It skips blanks and stops at the "=".
                    ' Comment lines such as "$ Parameters from module" contain "Param" but not " =
                    ' ", so the test above leaves them out of paramList.
                    ModuleNo = CInt(Val(cLine.Substring(cLine.IndexOf("Param") + 5, cLine.IndexOf(" =") - cLine.IndexOf("Param") + 5)))
                    paramList.Add(ModuleNo)
                End If
                ' Moves past the CR LF to the start of the next line.
                k = i + 2
            Loop
            For i = 0 To paramList.Count - 1
                ' Each old number is replaced everywhere in the text, enumerators included, by its
                ' position: with [1, 2, 3007, 17000], Param3007 becomes Param3 and Param17000
                ' becomes Param4. The trailing space keeps "Param1 " from matching inside
                ' "Param17000 ".
                buffer = buffer.Replace("Param" & paramList.Item(i) & " ", "Param" & i + 1 & " ")
                ProgressBar.Value = CInt(i * 100 / paramList.Count)
                StatusStrip.Update()
            Next i
            buffer &= vbNewLine & "$ End of file"

            ' rtfEDS holds the finished text that SaveEDS writes to disk, and SaveProject tests it
            ' to see whether anything was generated.
            rtfEDS.Text = buffer

            'Enable Save buttons
            SaveProjectToolStripMenuItem.Enabled = True
            ' The save commands are enabled only after a run reaches this point; ClearProject
            ' disables them again.
            SaveEDSToolStripMenuItem.Enabled = True

            ProgressBar.Value = 0
            StatusLbl.Text = "Status:"
            StatusStrip.Update()
        Catch ex As Exception
            ' An error leaves rtfEDS with its previous text, while the grids may already have been
            ' cleared or partly refilled.
            MsgBox("Error generating EDS file: " & ex.Message, MsgBoxStyle.Critical)
            ProgressBar.Value = 0
            StatusLbl.Text = "Status:"
            StatusStrip.Update()
        End Try

    End Sub

    'Read XML file of bus node
    Private Function Read_BusNode_XML_File(ByVal file As String, ByVal SearchEnum As Boolean) As String

        Dim buffer As String

        Try
            Dim i, j As Integer
            Dim key, value As String
            Dim k As Integer, c As String, x, y As Integer
            Dim xmlfile As XmlReader
            Dim Section_Data As XmlReader

            ' With SearchEnum False this returns the [File], [Device], [IO_Info], [ParamClass] and
            ' [Params] text of a bus node file. With SearchEnum True it returns only the [EnumPar]
            ' text. Each attribute becomes a tab-indented "Name = Value;" line.
            xmlfile = XmlReader.Create(file)
            Using (xmlfile)

                If SearchEnum = False Then
                    buffer = "[File]" & vbNewLine

                    xmlfile.ReadToFollowing("File")
                    If xmlfile.HasAttributes Then
                        Do While xmlfile.MoveToNextAttribute
                            buffer = buffer & Chr(9) & xmlfile.Name & " = " & xmlfile.Value & ";" & vbNewLine
                        Loop
                        xmlfile.MoveToElement()
                    End If

                    buffer &= vbNewLine
                    buffer &= "[Device]" & vbNewLine

                    xmlfile.ReadToFollowing("Device")
                    If xmlfile.HasAttributes Then
                        Do While xmlfile.MoveToNextAttribute
                            buffer = buffer & Chr(9) & xmlfile.Name & " = " & xmlfile.Value & ";" & vbNewLine
                        Loop
                        xmlfile.MoveToElement()
                    End If

                    ' A fixed Icon line is added to [Device] after the attributes from the XML
                    ' file.
                    buffer &= vbTab & "Icon = ""56507.ico"";" & vbNewLine
                    buffer &= vbNewLine
                    buffer &= "[IO_Info]" & vbNewLine

                    xmlfile.ReadToFollowing("IO_Info")
                    If xmlfile.HasAttributes Then
                        Do While xmlfile.MoveToNextAttribute

                            ' An attribute named Input or Output is written as Input1 or Output1.
                            ' Other names are kept.
                            If xmlfile.Name = "Input" Or xmlfile.Name = "Output" Then
                                key = xmlfile.Name & "1"
                            Else
                                key = xmlfile.Name
                            End If

                            value = xmlfile.Value
                            ' For a value containing "Assem1", that text is removed and the value
                            ' is cut after its 4th comma before the fixed tail is appended. If the
                            ' value began with the assembly name, a leading comma remains, which
                            ' produces the "Input1 = ," pattern that Generate_EDS fills in.
                            If value.IndexOf("Assem1") > -1 Then
                                value = Replace(value, "Assem1", "")
                                k = 0
                                For i = 0 To value.Length - 1
                                    c = value.Substring(i, 1)
                                    If c = "," Then
                                        k += 1
                                        If k = 4 Then
                                            x = i
                                        ElseIf k = 6 Then
                                            y = i
                                            Exit For
                                        End If
                                    End If
                                Next i
                                ' "a,b,c,d,e,f" becomes "a,b,c,d," followed by the fixed fields.
                                value = value.Substring(0, x + 1) & "06,""20 04 24 64 30 03"","""""
                            End If

                            If value.IndexOf("Assem2") > -1 Then
                                value = Replace(value, "Assem2", "")
                                k = 0
                                For i = 0 To value.Length - 1
                                    c = value.Substring(i, 1)
                                    If c = "," Then
                                        k += 1
                                        If k = 4 Then
                                            x = i
                                        ElseIf k = 6 Then
                                            y = i
                                            Exit For
                                        End If
                                    End If
                                Next i
                                value = value.Substring(0, x + 1) & "06,""20 04 24 65 30 03"","""""
                            End If

                            buffer = buffer & Chr(9) & key & " = " & value & ";" & vbNewLine
                        Loop
                        xmlfile.MoveToElement()
                    End If

                    buffer &= vbNewLine
                    buffer &= "[ParamClass]" & vbNewLine

                    xmlfile.ReadToFollowing("ParamClass")
                    If xmlfile.HasAttributes Then
                        Do While xmlfile.MoveToNextAttribute
                            buffer = buffer & Chr(9) & xmlfile.Name & " = " & xmlfile.Value & ";" & vbNewLine
                        Loop
                        xmlfile.MoveToElement()
                    End If

                    buffer &= vbNewLine

                    xmlfile.ReadToFollowing("Params")
                    buffer = buffer & "[Params]" & vbNewLine

                    ' ReadSubtree limits reading to the Params element. The first Read positions
                    ' on Params itself, so the loop starts at its first child.
                    Section_Data = xmlfile.ReadSubtree()
                    Using (Section_Data)
                        Section_Data.Read()
                        Do While Section_Data.Read()
                            ' Reading stops at the first element whose name contains "Proxy".
                            ' Because Read_EDS_File writes the plain Param entries first, only
                            ' those are copied.
                            If Section_Data.Name.IndexOf("Proxy") <> -1 Then Exit Do
                            Select Case Section_Data.NodeType
                                Case XmlNodeType.Element
                                    If Section_Data.Name.IndexOf("Param") > -1 Then
                                        ' An element named "Param3" with text T gives the line
                                        ' "Param3 = T;". Substring(5) drops the "Param" prefix of
                                        ' the element name.
                                        buffer = buffer & Chr(9) & "Param" & Section_Data.Name.Substring(5) & " = "
                                    End If

                                Case XmlNodeType.Text
                                    buffer = buffer & Section_Data.Value & ";" & vbNewLine

                            End Select
                        Loop
                    End Using


                Else
                    xmlfile.ReadToFollowing("EnumPar")
                    ' Enum elements are written as parameters: "Enum3" becomes "Param3", because
                    ' Substring(4) drops "Enum".
                    buffer = vbNewLine & "[EnumPar]" & vbNewLine

                    Section_Data = xmlfile.ReadSubtree()
                    Using (Section_Data)
                        Section_Data.Read()
                        Do While Section_Data.Read()
                            If Section_Data.Name.IndexOf("Proxy") <> -1 Then Exit Do
                            Select Case Section_Data.NodeType
                                Case XmlNodeType.Element
                                    buffer = buffer & Chr(9) & "Param" & Section_Data.Name.Substring(4) & " = "

                                Case XmlNodeType.Text
                                    ' Only the text of each value/text pair is kept:
                                    ' "0,"Off",1,"On"" becomes ""Off","On"". Each pass copies the
                                    ' field after comma i together with its closing comma, then
                                    ' jumps two commas ahead; the text after the last comma is
                                    ' added at the end.
                                    key = Section_Data.Value
                                    i = key.IndexOf(",")
                                    j = key.LastIndexOf(",")
                                    value = ""
                                    Do While i < j
                                        value &= Trim(key.Substring(i + 1, key.IndexOf(",", i + 1) - i))
                                        i = key.IndexOf(",", i + 1)
                                        i = key.IndexOf(",", i + 1)
                                    Loop
                                    value &= Trim(key.Substring(j + 1))

                                    buffer = buffer & value & ";" & vbNewLine

                            End Select
                        Loop
                    End Using

                End If

            End Using

        Catch ex As Exception
            ' On error an empty string is returned, so Generate_EDS goes on without the bus node
            ' text.
            MsgBox("Error reading bus node XML file: " & ex.Message, MsgBoxStyle.Critical)
            buffer = ""
        End Try

        Return buffer

    End Function

    'Read XML file of modules
    Private Function Read_Module_XML_File(ByVal file As String, ByVal ModuleNo As Integer, ByVal Line_No As Integer, ByVal Module_No As Integer, ByVal SearchEnum As Boolean) As String

        Try
            Dim buffer As String
            Dim cCommand As String
            Dim c As String
            Dim i, j As Integer
            Dim key, value As String
            Dim xmlfile As XmlReader
            Dim Param_Data As XmlReader
            Dim Enum_Data As XmlReader

            ' Returns one occupied slot's parameter text or enumerator text. The numbers are
            ' offset by ModuleNo * 1000 so that different slots do not collide before Generate_EDS
            ' renumbers them.
            If SearchEnum = True Then
                buffer = vbNewLine & vbTab & "$ Enumerators from module " & ModuleNo & " at slot X" & Line_No & Module_No & vbNewLine & vbNewLine
            Else
                buffer = vbNewLine & vbTab & "$ Parameters from module " & ModuleNo & " at slot X" & Line_No & Module_No & vbNewLine & vbNewLine
            End If

            xmlfile = XmlReader.Create(file)
            Using (xmlfile)

                If SearchEnum = True Then
                    xmlfile.ReadToFollowing("EnumPar")
                    Enum_Data = xmlfile.ReadSubtree()
                    Using (Enum_Data)
                        Enum_Data.Read()
                        Do While Enum_Data.Read()
                            Select Case Enum_Data.NodeType
                                Case XmlNodeType.Element
                                    ' Substring(11) takes the number after the 11-character prefix
                                    ' "ProxiedEnum": ProxiedEnum7 in module 3 becomes Param3007.
                                    buffer = buffer & Chr(9) & "Param" & (ModuleNo * 1000) + Val(Enum_Data.Name.Substring(11)) & " = "
                                Case XmlNodeType.Text
                                    key = Enum_Data.Value
                                    i = key.IndexOf(",")
                                    j = key.LastIndexOf(",")
                                    value = ""
                                    Do While i < j
                                        value &= Trim(key.Substring(i + 1, key.IndexOf(",", i + 1) - i))
                                        i = key.IndexOf(",", i + 1)
                                        i = key.IndexOf(",", i + 1)
                                    Loop
                                    value &= Trim(key.Substring(j + 1))
                                    buffer = buffer & value & ";" & vbNewLine
                            End Select
                        Loop
                    End Using
                Else
                    xmlfile.ReadToFollowing("Params")
                    Param_Data = xmlfile.ReadSubtree()
                    Using (Param_Data)
                        Param_Data.Read()
                        Do While Param_Data.Read()
                            Select Case Param_Data.NodeType
                                Case XmlNodeType.Element
                                    ' Substring(12) takes the number after the 12-character prefix
                                    ' "ProxiedParam": ProxiedParam7 in module 3 becomes Param3007.
                                    buffer = buffer & Chr(9) & "Param" & (ModuleNo * 1000) + Val(Param_Data.Name.Substring(12)) & " = "
                                Case XmlNodeType.Text
                                    j = 0
                                    ' SLOT in the value is replaced by the module number as two
                                    ' hex digits: module 3 gives "03" and module 12 gives "0C".
                                    c = Hex(ModuleNo)

                                    If c.Length = 1 Then c = "0" & c
                                    key = Replace(Param_Data.Value, "SLOT", c)

                                    For i = 0 To key.Length - 1
                                        cCommand = key.Substring(i, 1)
                                        If cCommand = "," Then
                                            j += 1
                                            ' When the field after the 6th comma starts with a
                                            ' quote, "Slot NN: " is inserted inside it in decimal:
                                            ' "Speed" in module 3 becomes "Slot 03: Speed".
                                            If j = 6 Then
                                                If key.Substring(i + 1, 1) = """" Then
                                                    key = key.Substring(0, i + 1) & """Slot " & Format(ModuleNo, "00") & ": " & key.Substring(i + 2, key.Length - i - 2)
                                                End If
                                                Exit For
                                            End If
                                        End If
                                    Next i
                                    buffer = buffer & key & ";" & vbNewLine
                            End Select
                        Loop
                    End Using
                End If

            End Using

            Read_Module_XML_File = buffer

        Catch ex As Exception
            MsgBox("Error reading " & file & ": " & ex.Message, MsgBoxStyle.Critical)
            ' On error the slot contributes no text, and the generation continues with the next
            ' slot.
            Read_Module_XML_File = ""
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when Section_Key exists in EDSKeys and was written as the attribute Key. A
    ''' missing critical key shows a message; a missing optional key returns False silently. An
    ''' exception is reported and also returns False, because the result is set to False first.
    ''' </summary>
    Private Function WriteXMLAttribute(ByVal EDSKeys As Collection, ByVal writer As XmlWriter, ByVal Section As String, ByVal Key As String, ByVal file As String, ByVal CriticalKey As Boolean) As Boolean
        Try
            WriteXMLAttribute = False
            If EDSKeys.Contains(Section & "_" & Key) = True Then
                writer.WriteAttributeString(Key, EDSKeys(Section & "_" & Key))
                WriteXMLAttribute = True
            Else
                If CriticalKey = True Then MsgBox("""" & Key & """ Key on """ & Section & """ Section not found!" & vbNewLine & "Verify " & file & " file!", MsgBoxStyle.Critical, "EDS Parser Error")
            End If
        Catch ex As Exception
            MsgBox("Error writing XML Attribute: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

#End Region

#Region "Project File Control"

    'Clear project
    Private Sub ClearProject()

        ' Removes the bus node with all lines and slots and resets the root's name and tooltip.
        ' The catalog and HW_Database are left as they are.
        tvCube_Config.Nodes(0).Nodes.Clear()
        tvCube_Config.Nodes(0).Text = "Unknown Project"
        tvCube_Config.Nodes(0).ToolTipText = "Right-click to edit project name"
        dgIO_Map.Rows.Clear()
        dgPart_List.Rows.Clear()
        rtfEDS.Text = ""
        SaveProjectToolStripMenuItem.Enabled = False
        SaveEDSToolStripMenuItem.Enabled = False

    End Sub

    'Load project file
    Private Sub LoadProject()
        ' A project file's first line is "Family_PartNo" of the bus node. It is followed by
        ' MaxLineNo * MaxModuleNo lines, line by line and slot by slot, each holding a part number
        ' or "None"; SaveProject writes the same order.
        Dim reader As StreamReader = Nothing

        Try
            'Load application data to variable 
            Dim tPN(MaxLineNo * MaxModuleNo - 1) As String

            'Load file data to variables
            OpenFileDialog.InitialDirectory = PRJ_Path
            OpenFileDialog.Filter = "CS2 files (*.cs2)|*.cs2|CSE files (*.cse)|*.cse"
            OpenFileDialog.FilterIndex = 1
            ' Sets the default file name shown in the open dialog.
            OpenFileDialog.FileName = "Load project file."

            If OpenFileDialog.ShowDialog() = DialogResult.OK Then

                reader = New StreamReader(OpenFileDialog.OpenFile())

                If reader IsNot Nothing Then
                    Dim cFamily As String = ""
                    ' Only the first underscore splits family from part number: "F_P1" gives
                    ' family "F" and bus node "P1".
                    Dim cBusNode As String = Trim(reader.ReadLine)
                    Dim p As Integer = cBusNode.IndexOf("_")          'Extract family from part number
                    If p > -1 Then
                        cFamily = cBusNode.Substring(0, p)
                        cBusNode = cBusNode.Substring(p + 1)
                    Else
                        ' A first line without an underscore is read as a part number of
                        ' Family_56502.
                        cFamily = Family_56502
                    End If
                    ' Every part number is checked against HW_Database before the tree is touched,
                    ' so an unknown bus node or module leaves the current configuration unchanged.
                    If HW_Database.Contains(cFamily & "_" & cBusNode) = True Then
                        Dim LineNo, ModuleNo As Integer
                        For LineNo = 0 To MaxLineNo - 1
                            For ModuleNo = 0 To MaxModuleNo - 1
                                tPN(LineNo * MaxModuleNo + ModuleNo) = Trim(reader.ReadLine)
                                If tPN(LineNo * MaxModuleNo + ModuleNo) <> "None" Then
                                    If Not HW_Database.Contains(cFamily & "_" & tPN(LineNo * MaxModuleNo + ModuleNo)) Then
                                        MsgBox("Module PartNo not on database." & vbNewLine & """" & tPN(LineNo * MaxModuleNo + ModuleNo) & """ unknown!", MsgBoxStyle.Critical)
                                        Exit Sub
                                    End If
                                End If
                            Next
                        Next

                        'Load bus node data to tree nodes
                        Dim ModObj As IO_Module

                        ModObj = HW_Database(cFamily & "_" & cBusNode)

                        tvCube_Config.Nodes(0).Nodes.Clear()
                        ' The project is named after the file name without its extension.
                        tvCube_Config.Nodes(0).Text = Path.GetFileNameWithoutExtension(OpenFileDialog.FileName)
                        tvCube_Config.Nodes(0).Nodes.Add(cFamily, ModObj.PartNo & " - " & ModObj.ProdName)

                        'Load line and modules to bus node
                        For LineNo = 0 To MaxLineNo - 1

                            ' Each line and slot node gets the family as Name. Generate_EDS and
                            ' SaveProject build their HW_Database keys from that Name.
                            tvCube_Config.Nodes(0).Nodes(0).Nodes.Add(cFamily, "X" & CStr(LineNo))

                            For ModuleNo = 0 To MaxModuleNo - 1

                                If tPN(LineNo * MaxModuleNo + ModuleNo) = "None" Then
                                    tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes.Add(cFamily, "Empty Slot")
                                Else
                                    ModObj = HW_Database(cFamily & "_" & tPN(LineNo * MaxModuleNo + ModuleNo))
                                    tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes.Add(cFamily, ModObj.PartNo & " - " & ModObj.ProdName)
                                End If

                            Next
                        Next

                        reader.Close()

                        tvCube_Config.ExpandAll()
                        ' The EDS is regenerated at once, so the grids, the text and the save
                        ' commands match the loaded project.
                        Generate_EDS()
                    Else
                        MsgBox("Bus Node PartNo not on database." & vbNewLine & """" & cBusNode & """ unknown!", MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("Error loading project file: " & ex.Message, MsgBoxStyle.Critical)
            ' On error the configuration is cleared, and Generate_EDS then only empties the grids
            ' because no bus node is left.
            ClearProject()
            Generate_EDS()
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Sub

    'Save project file
    Private Sub SaveProject()
        ' Saving is possible only after a generation produced text, which needs a bus node in the
        ' configuration.
        If rtfEDS.Text.Length > 0 Then
            Dim writer As StreamWriter = Nothing
            Try
                'Load application data to variable 
                Dim BusNode As IO_Module, cModule As IO_Module

                'Save data to text file
                SaveFileDialog.InitialDirectory = PRJ_Path
                SaveFileDialog.Filter = "CS2 files (*.cs2)|*.cs2"
                SaveFileDialog.AddExtension = True
                SaveFileDialog.DefaultExt = "cs2"
                SaveFileDialog.OverwritePrompt = True
                SaveFileDialog.FileName = tvCube_Config.Nodes(0).Text
                SaveFileDialog.Title = "Save CS2 project file."
                If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                    writer = New StreamWriter(SaveFileDialog.FileName())
                    If writer IsNot Nothing Then

                        tvCube_Config.Nodes(0).Text = Path.GetFileNameWithoutExtension(SaveFileDialog.FileName)
                        ' The project is renamed from the chosen file and the EDS is regenerated,
                        ' so the ProdName text carries the new name.
                        Generate_EDS()
                        BusNode = HW_Database(tvCube_Config.Nodes(0).Nodes(0).Name & "_" & tvCube_Config.Nodes(0).Nodes(0).Text.Substring(0, tvCube_Config.Nodes(0).Nodes(0).Text.IndexOf(" - ")))
                        ' The bus node line carries the family. Slot lines carry only the part
                        ' number, because LoadProject gives them the bus node's family.
                        writer.WriteLine(BusNode.Family & "_" & BusNode.PartNo)
                        For LineNo = 0 To MaxLineNo - 1
                            For ModuleNo As Integer = 0 To MaxModuleNo - 1
                                ' Only the exact text "Empty Slot" is saved as "None"; every other
                                ' slot text is looked up in HW_Database.
                                If tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text <> "Empty Slot" Then
                                    cModule = HW_Database(tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Name & "_" & tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.Substring(0, tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text.IndexOf(" - ")))
                                    writer.WriteLine(cModule.PartNo)
                                Else
                                    writer.WriteLine("None")
                                End If
                            Next
                        Next
                    End If
                    writer.Close()
                End If
            Catch ex As Exception
                MsgBox("Error saving project file: " & ex.Message, MsgBoxStyle.Critical)
            Finally
                If writer IsNot Nothing Then writer.Close()
            End Try
        End If

    End Sub

    'Save EDS File
    Private Sub SaveEDS()
        ' Writes the regenerated text of rtfEDS to the chosen .eds file; the project name follows
        ' the file name, as in SaveProject.
        If rtfEDS.Text.Length > 0 Then
            Try
                SaveFileDialog.InitialDirectory = PRJ_Path
                SaveFileDialog.Filter = "EDS files (*.eds)|*.eds"
                SaveFileDialog.AddExtension = True
                SaveFileDialog.DefaultExt = "eds"
                SaveFileDialog.OverwritePrompt = True
                SaveFileDialog.FileName = tvCube_Config.Nodes(0).Text
                SaveFileDialog.Title = "Save generated EDS file."
                If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                    tvCube_Config.Nodes(0).Text = Path.GetFileNameWithoutExtension(SaveFileDialog.FileName)
                    ' Regenerating after the rename puts the new project name into ProdName before
                    ' the text is written.
                    Generate_EDS()
                    Dim writer As StreamWriter = New StreamWriter(SaveFileDialog.FileName())
                    writer.Write(rtfEDS.Text)
                    writer.Close()
                End If
            Catch ex As Exception
                MsgBox("Error saving EDS file: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If

    End Sub

#End Region

#Region "Configuration"

    ''' <summary>
    ''' The chosen folder is stored in the settings before importing, so a later import opens in the
    ''' same folder. Import_EDS then imports every .eds file in that folder.
    ''' </summary>
    Private Sub ImportEDS()
        Try
            FolderBrowserDialog.ShowNewFolderButton = False
            FolderBrowserDialog.Description = "Select the directory that have the modular EDS files." & vbNewLine & _
                                            "All files in this directory will be imported." & vbNewLine & _
                                            "Please make sure no standard file is available!"
            FolderBrowserDialog.SelectedPath = EDS_Path
            If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
                EDS_Path = FolderBrowserDialog.SelectedPath
                My.Settings.EDS_Path_Setting = EDS_Path
                My.Settings.Save()
                Import_EDS()
            End If
        Catch ex As Exception
            MsgBox("Error importing EDS file: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Only the default folder for the project and EDS save dialogs changes; no files are moved.
    ''' </summary>
    Private Sub ProjectDirectory()
        Try
            FolderBrowserDialog.ShowNewFolderButton = True
            FolderBrowserDialog.Description = "Select a directory to save the project and generated EDS files."
            FolderBrowserDialog.SelectedPath = PRJ_Path
            If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
                PRJ_Path = FolderBrowserDialog.SelectedPath
                My.Settings.PRJ_Path_Setting = PRJ_Path
                My.Settings.Save()
            End If
        Catch ex As Exception
            MsgBox("Error changing Project Directory: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#End Region

#Region "Events"

    Private Sub NewProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewProjectToolStripMenuItem.Click
        ClearProject()
    End Sub

    Private Sub LoadProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadProjectToolStripMenuItem.Click
        LoadProject()
    End Sub

    Private Sub SaveProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveProjectToolStripMenuItem.Click
        SaveProject()
    End Sub

    Private Sub SaveEDSToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveEDSToolStripMenuItem.Click
        SaveEDS()
    End Sub

    Private Sub ImportModularEDSToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportModularEDSToolStripMenuItem.Click
        ImportEDS()
    End Sub

    Private Sub ProjectDirectoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProjectDirectoryToolStripMenuItem.Click
        ProjectDirectory()
    End Sub

    ''' <summary>
    ''' Application.Exit closes the window and ends the message loop. Settings are already saved
    ''' whenever a path changes.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub InfoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InfoToolStripMenuItem.Click
        AboutBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' Dropping a catalog bus node on the root rebuilds the whole configuration with empty slots.
    ''' Dropping a module on a slot is accepted only when the module's catalog parent has the slot's
    ''' family. Every drop of a node on a node regenerates the EDS.
    ''' </summary>
    Private Sub tvCube_Config_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvCube_Config.DragDrop
        ' The drop point arrives in screen coordinates and is converted to the tree's client
        ' coordinates for GetNodeAt.
        Dim p As System.Drawing.Point = tvCube_Config.PointToClient(New Point(e.X, e.Y))
        Dim NewTarget, NewSource As TreeNode
        Dim i, j As Integer

        NewTarget = tvCube_Config.GetNodeAt(p)
        ' The data is the catalog TreeNode placed there by tvHW_Catalog_ItemDrag, so its Level,
        ' Name, Text and Parent describe the catalog entry.
        NewSource = e.Data.GetData(GetType(TreeNode))
        If NewTarget Is Nothing OrElse NewSource Is Nothing Then Exit Sub

        Select Case NewTarget.Level
            ' A catalog bus node dropped on the root replaces the whole configuration: lines "X0"
            ' and up, each filled with MaxModuleNo slots named after the family.
            Case 0
                If NewSource.Level = 0 Then
                    NewTarget.Nodes.Clear()
                    NewTarget.Nodes.Add(NewSource.Name, NewSource.Text)
                    For i = 0 To MaxLineNo - 1
                        NewTarget.Nodes(0).Nodes.Add(NewSource.Name, "X" & CStr(i))
                        For j = 0 To MaxModuleNo - 1
                            NewTarget.Nodes(0).Nodes(i).Nodes.Add(NewSource.Name, "Empty Slot", "")
                        Next j
                    Next i
                End If

            ' Only slot nodes (level 3) take modules; drops on the bus node or on a line node
            ' change nothing.
            Case 3
                ' A module's catalog parent is a bus node whose Name is the family, and slots
                ' carry the family as Name, so this test rejects modules of another family.
                If NewSource.Parent IsNot Nothing AndAlso NewSource.Parent.Name = NewTarget.Name Then
                    If NewSource.Level > 0 Then
                        If NewSource.Text.IndexOf(" C ") > -1 Then       'Delete an unused Expand Bus Node (C-Type LXM28)
                            Dim xParent As TreeNode
                            xParent = NewTarget.Parent
                            xParent.Nodes(MaxModuleNo - 1).Text = NewSource.Text
                        Else
                            ' Only the text changes; the slot keeps its Name, which Generate_EDS
                            ' uses together with the new text as the lookup key.
                            NewTarget.Text = NewSource.Text
                        End If
                    End If
                End If

        End Select
        NewTarget.ExpandAll()
        Generate_EDS()

    End Sub

    Private Sub tvCube_Config_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvCube_Config.DragOver
        Dim p As System.Drawing.Point = tvCube_Config.PointToClient(New Point(e.X, e.Y))
        ' Selecting the node under the cursor while dragging shows the user which node the drop
        ' will hit.
        tvCube_Config.SelectedNode = tvCube_Config.GetNodeAt(p)

    End Sub

    Private Sub tvCube_Config_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvCube_Config.DragEnter
        ' Accepts whatever effect the source offers, which is Copy from tvHW_Catalog_ItemDrag.
        e.Effect = e.AllowedEffect
    End Sub

    Private Sub tvHW_Catalog_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvHW_Catalog.ItemDrag
        ' Passes the catalog node itself as the drag data that tvCube_Config_DragDrop reads back
        ' as a TreeNode.
        Me.DoDragDrop(e.Item, DragDropEffects.Copy)
    End Sub

    Private Sub tvHW_Catalog_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvHW_Catalog.MouseDown
        Dim Cur_Location As System.Drawing.Point = tvHW_Catalog.PointToClient(New Point(System.Windows.Forms.Cursor.Position.X, Cursor.Position.Y))
        ' Selects the clicked node so that the context menu handlers, which act on SelectedNode,
        ' work on the node under the mouse.
        tvHW_Catalog.SelectedNode = tvHW_Catalog.GetNodeAt(Cur_Location)

    End Sub

    Private Sub tvCube_Config_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvCube_Config.MouseDown
        Dim Cur_Location As System.Drawing.Point = tvCube_Config.PointToClient(New Point(System.Windows.Forms.Cursor.Position.X, Cursor.Position.Y))
        ' Same as in the catalog: the slot menu handlers act on SelectedNode, which is set here
        ' before MouseUp opens the menu.
        tvCube_Config.SelectedNode = tvCube_Config.GetNodeAt(Cur_Location)

    End Sub


    ''' <summary>
    ''' A right click on the root starts renaming the project; a right click on a slot opens Cut,
    ''' Copy and Paste.
    ''' </summary>
    Private Sub tvCube_Config_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvCube_Config.MouseUp
        Dim myPoint As Point
        If e.Button = MouseButtons.Right Then
            myPoint = New Point(e.X, e.Y)
            Dim ClickNode As TreeNode
            ClickNode = tvCube_Config.GetNodeAt(myPoint)
            If ClickNode IsNot Nothing Then
                Select Case ClickNode.Level
                    Case 0
                        ' LabelEdit is turned on only for this edit; AfterLabelEdit turns it off
                        ' again, so other nodes cannot be renamed by clicking.
                        tvCube_Config.LabelEdit = True
                        If Not ClickNode.IsEditing Then
                            ClickNode.BeginEdit()
                        End If
                    Case 3

                        Dim myMenu As ContextMenu
                        myMenu = New ContextMenu()
                        myMenu.MenuItems.Add("Cut", New System.EventHandler(AddressOf tvCube_Config_PopupMenuCut))
                        myMenu.MenuItems.Add("Copy", New System.EventHandler(AddressOf tvCube_Config_PopupMenuCopy))
                        myMenu.MenuItems.Add("Paste", New System.EventHandler(AddressOf tvCube_Config_PopupMenuPaste))
                        myMenu.Show(tvCube_Config, myPoint)
                End Select
            End If
        End If

    End Sub

    Private Sub tvCube_Config_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvCube_Config.AfterLabelEdit
        ' The edited text becomes the project name, which Generate_EDS adds to ProdName and the
        ' save dialogs offer as the default file name.
        tvCube_Config.LabelEdit = False

    End Sub

    ''' <summary>
    ''' A right click on any catalog node offers Cut, which deletes XML files, and Copy, which
    ''' copies the node text.
    ''' </summary>
    Private Sub tvHW_Catalog_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvHW_Catalog.MouseUp
        Dim myPoint As Point
        If e.Button = MouseButtons.Right Then
            myPoint = New Point(e.X, e.Y)
            Dim ClickNode As TreeNode
            ClickNode = tvHW_Catalog.GetNodeAt(myPoint)
            If ClickNode IsNot Nothing Then
                Dim myMenu As ContextMenu
                myMenu = New ContextMenu()
                myMenu.MenuItems.Add("Cut", New System.EventHandler(AddressOf tvHW_Catalog_PopupMenuCut))
                myMenu.MenuItems.Add("Copy", New System.EventHandler(AddressOf tvHW_Catalog_PopupMenuCopy))
                myMenu.Show(tvHW_Catalog, myPoint)
            End If
        End If

    End Sub

    Private Sub tvCube_Config_PopupMenuCut(ByVal sender As Object, ByVal e As System.EventArgs)
        ' "Empty Slot" is the text that Generate_EDS skips and that SaveProject writes as "None".
        tvCube_Config.SelectedNode.Text = "Empty Slot"
        Generate_EDS()

    End Sub

    Private Sub tvCube_Config_PopupMenuCopy(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The copied "PartNo - ProdName" text can be pasted into another slot.
        My.Computer.Clipboard.SetText(tvCube_Config.SelectedNode.Text)

    End Sub

    Private Sub tvCube_Config_PopupMenuPaste(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The slot takes the clipboard text as is. It must be the "PartNo - ProdName" text of a
        ' module of the slot's family, or the HW_Database lookup in Generate_EDS fails and shows
        ' an error.
        tvCube_Config.SelectedNode.Text = My.Computer.Clipboard.GetText
        Generate_EDS()

    End Sub

    Private Sub tvHW_Catalog_PopupMenuCut(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim fileXML As String = ""
        Dim Block As Boolean = False
        Dim ModuleNo, LineNo As Integer

        ' Deletes XML files behind a catalog entry after confirmation, but refuses entries used by
        ' the current configuration: a bus node by comparing its text with the configured bus
        ' node, a module by comparing it with every slot.
        If tvHW_Catalog.SelectedNode.Level = 0 Then
            If tvCube_Config.Nodes(0).Nodes.Count > 0 Then
                If tvHW_Catalog.SelectedNode.Text = tvCube_Config.Nodes(0).Nodes(0).Text Then
                    MsgBox("Cannot remove module that is used in the actual configuration!", MsgBoxStyle.Critical)
                    Exit Sub
                End If
            End If
            Select Case MsgBox("Are you sure you want to remove all modular EDS files of this bus node?", MsgBoxStyle.OkCancel)
                Case MsgBoxResult.Ok
                    Try
                        ' The node Name is the family, so this deletes every XML file of that
                        ' family, including the files of its modules.
                        fileXML = Dir(XML_Path & "\" & tvHW_Catalog.SelectedNode.Name & "_*.xml", FileAttribute.Normal)
                        Do While fileXML <> ""
                            File.Delete(XML_Path & "\" & fileXML)
                            fileXML = Dir()
                        Loop
                    Catch ex As Exception
                        MsgBox("Error removing modular EDS file (" & fileXML & "): " & ex.Message, MsgBoxStyle.Critical)
                    End Try
                Case Else
                    Exit Sub
            End Select
        Else
            If tvCube_Config.Nodes(0).Nodes.Count > 0 Then
                For LineNo = 0 To MaxLineNo - 1
                    For ModuleNo = 0 To MaxModuleNo - 1
                        ' The scan runs over all slots, so a module used in several slots is
                        ' blocked by any of them.
                        If tvHW_Catalog.SelectedNode.Text = tvCube_Config.Nodes(0).Nodes(0).Nodes(LineNo).Nodes(ModuleNo).Text Then
                            Block = True
                        End If
                    Next ModuleNo
                Next LineNo
            End If
            If Block = True Then
                MsgBox("Cannot remove module that is used in the actual configuration!", MsgBoxStyle.Critical)
                Exit Sub
            Else
                Select Case MsgBox("Are you sure you want to remove the modular EDS file?", MsgBoxStyle.OkCancel)
                    Case MsgBoxResult.Ok
                        Try
                            ' A module's file name is rebuilt as Family_ProdCode.xml, with
                            ' ProdCode taken from its HW_Database entry.
                            fileXML = XML_Path & "\" & tvHW_Catalog.SelectedNode.Name & "_" & HW_Database(tvHW_Catalog.SelectedNode.Name & "_" & tvHW_Catalog.SelectedNode.Text.Substring(0, tvHW_Catalog.SelectedNode.Text.IndexOf(" - "))).ProdCode & ".xml"
                            File.Delete(fileXML)
                        Catch ex As Exception
                            MsgBox("Error removing modular EDS file (" & fileXML & "): " & ex.Message, MsgBoxStyle.Critical)
                        End Try
                    Case Else
                        Exit Sub
                End Select
            End If
        End If

        ' The catalog is rebuilt from the remaining files after any deletion.
        Generate_Catalog()

    End Sub

    Private Sub tvHW_Catalog_PopupMenuCopy(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Copies the catalog entry's text so that the slot Paste command can place this module in
        ' a slot.
        My.Computer.Clipboard.SetText(tvHW_Catalog.SelectedNode.Text)

    End Sub

#End Region


End Class
