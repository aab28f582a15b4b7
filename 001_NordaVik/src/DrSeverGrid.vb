' Saves a configuration table held in a FlexCell grid to an XML file and rebuilds the grid from
' such a file. Save writes an RcuConfig root holding two file names, the time zone from cell
' (3,7), the device dictionary as JSON text, then a Cols section read from the header columns
' starting at column 8, and a Rows section read from the action list paired with grid rows
' starting at row 7. LoadFile reads the same elements back: Cols inserts and merges header columns
' from column 8, and Rows appends one grid row per element while tracking the highest scene
' number. Rows relies on header row 2, which Cols builds, and Save writes Cols first.
' EstimateFilag shortens stored cell values for display, and GetgrdRange reads the bounds or text
' of a cell's range.
Option Compare Text
Imports System.Xml
Imports FlexCell
Imports Newtonsoft.Json

Public Class DrSeverGrid
    ''' <summary>
    ''' Serialized whole into the DevNodes element by Save and replaced by a new deserialized
    ''' dictionary in LoadFile.
    ''' </summary>
    Public Dic_Devicemodel As Dictionary(Of String, DeviceModel)
    ''' <summary>
    ''' One entry per data row: Save pairs the n-th entry (counting from 0) with grid row 7+n, so
    ''' list order must follow grid row order; LoadFile clears it and appends as it adds rows.
    ''' </summary>
    Public Dic_ActionConfiguration As List(Of TableRowTag)
    Public Dic_Dgrid As Grid
    Public Dic_Bname As String
    ''' <summary>
    ''' Set only by LoadFile; Save takes the time zone from grid cell (3,7), not from this field.
    ''' </summary>
    Public Dic_TimeZone As String
    Public Dic_Cname As String
    ''' <summary>
    ''' LoadFile raises this to the largest scene value found in column 3 and then adds 1, so after
    ''' a load it is one past the highest scene; with values 2, 5 and 3 it becomes 6.
    ''' </summary>
    Public G_SceneID As Int32
    ''' <summary>
    ''' Filled during the Cols load, mapping "device_itemName" keys to "device*Val*DataType" values.
    ''' </summary>
    Public ColumnAnothername As Dictionary(Of String, String)
    ''' <summary>
    ''' Next column at which LoadFile inserts header columns; it starts at 8 and ends one past the
    ''' last inserted column.
    ''' </summary>
    Public InsertColumn As Int32
    ''' <summary>
    ''' 表格固定位置：行 1-5 为表头（设备名、功能类型、功能名、回路号、回路名），列 1/3/6 为设备名、场景号、场景属性。
    ''' </summary>
    Public Enum Dic_DgridCellIndex
        _devname = 1
        _typeval = 2
        _typename = 3
        _Devdetatil = 4
        _Enumitem = 5
        ''' <summary>
        ''' Shares the value 3 with _typename because the names serve both as row numbers (header
        ''' rows 1-5) and as column numbers (columns 1, 3 and 6).
        ''' </summary>
        _Scenen = 3
        _Callfunction = 6
    End Enum
    ''' <summary>
    ''' Only stores the given references; the time zone and G_SceneID stay unset (G_SceneID is 0)
    ''' until LoadFile runs.
    ''' </summary>
    Public Sub New(devlList As Dictionary(Of String, DeviceModel),
                   ActionConfiguration As List(Of TableRowTag),
                   Dgrid As Grid, bname As String, Cname As String)
        Dic_Devicemodel = devlList
        Dic_ActionConfiguration = ActionConfiguration
        Dic_Dgrid = Dgrid
        Dic_Bname = bname
        Dic_Cname = Cname
        ColumnAnothername = New Dictionary(Of String, String)
    End Sub

    ''' <summary>
    ''' Returns True when the file is written and renamed into place; any exception is shown in a
    ''' message box and turned into False, not rethrown.
    ''' </summary>
    Public Function Save(ByVal OuputFullName As String) As Boolean
        Dim xws = New XmlWriterSettings()
        ' The XML is first written under the name with ".pelretia" replaced by ".xml" (or with
        ' ".tmp" added when the name has no ".pelretia"), then renamed onto the target.
        Dim tmppath = OuputFullName.Replace(".pelretia", ".xml")
        ' For example "d\cfg.pelretia" is written first as "d\cfg.xml", while "d\cfg.dat" becomes
        ' "d\cfg.dat.tmp"; String.Replace is case-sensitive here even under Option Compare Text.
        If tmppath.Equals(OuputFullName) Then tmppath &= ".tmp"
        Try
            With xws
                .Indent = True
                .NewLineOnAttributes = False
                ' Passing False leaves out the byte order mark.
                .Encoding = New System.Text.UTF8Encoding(False)
            End With

            ' Needs a backslash (or, under Mono, a slash) in the path; without one Substring throws
            ' and the Catch reports failure.
            Dim bpath = tmppath.Substring(0, tmppath.LastIndexOfAny({"\"c, "/"c}))
            ' Has no effect when the folder already exists.
            Call IO.Directory.CreateDirectory(bpath)
            Using xw As XmlWriter = XmlWriter.Create(tmppath, xws)
                Call xw.WriteStartDocument()
                Call xw.WriteStartElement("RcuConfig")
                Call xw.WriteStartElement("BasicClassFilename")
                Call xw.WriteString(Dic_Bname)
                Call xw.WriteEndElement()
                Call xw.WriteStartElement("TimeZone")
                ' This is the same cell that LoadFile fills from the TimeZone element.
                Call xw.WriteString(Dic_Dgrid.Cell(3, 7).Text)
                Call xw.WriteEndElement()
                Call xw.WriteStartElement("ConctionFilename")
                Call xw.WriteString(Dic_Cname)
                Call xw.WriteEndElement()
                Call xw.WriteStartElement("DevNodes")
                ' The JSON goes in as element text, so the writer escapes it and LoadFile reads it
                ' back through InnerText.
                Call xw.WriteString(String.Format("{0}", JsonConvert.SerializeObject(Dic_Devicemodel)))
                Call xw.WriteEndElement()
                Call xw.WriteStartElement("Cols")
                ' Cols must come before Rows, because loading rows reads header row 2, which the
                ' Cols step creates.
                Call WriteColNodeToXml(xw)
                Call xw.WriteEndElement()
                Call xw.WriteStartElement("Rows")
                Call WriteRowNodeToXml(xw)
                Call xw.WriteEndElement()
                'Rows
                Call xw.WriteEndElement()
                'RcuConfig
                Call xw.WriteEndDocument()
            End Using

            ' The old target is removed first so the rename has a free name to move the finished
            ' file onto.
            If IO.File.Exists(OuputFullName) Then
                IO.File.Delete(OuputFullName)
            End If
            Call Rename(tmppath, OuputFullName)
            Return True
        Catch ex As Exception
            MsgBox(String.Format("保存文件失败，{0}", ex.Message))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes one DevName element per action entry, each carrying seven attributes, the count
    ''' LoadFile checks before it reads DicRowCheck. The grid row r starts at 7 and advances once
    ''' per entry.
    ''' </summary>
    Public Sub WriteRowNodeToXml(xw As XmlWriter)
        Dim r As Int32
        r = 7
        Dim delRowCol As List(Of Integer)
        delRowCol = New List(Of Integer)
        For Each dev In Dic_ActionConfiguration
            Call xw.WriteStartElement("DevName")
            Call xw.WriteAttributeString("DevName", String.Format("{0}", dev.G_DevModeName))
            Call xw.WriteAttributeString("DataType", String.Format("{0}", dev.G_DevNodeName))
            Call xw.WriteAttributeString("Name", String.Format("{0}", dev.G_DevNodeIndex))
            Call xw.WriteAttributeString("KeyType", String.Format("{0}", JsonConvert.SerializeObject(dev.G_KeyType)))
            Call xw.WriteAttributeString("DicRow", String.Format("{0}", JsonConvert.SerializeObject(dev.G_DicRow)))

            ' The list is reused for each entry and gathers this row's columns whose font is
            ' DarkRed. If keys 3, 6 and 9 exist and only cell (r,9) is DarkRed, DicRowCheck is
            ' "[9]", and LoadFile paints those cells again.
            delRowCol.Clear()
            For Each kv In dev.G_DicRow.Keys
                If Dic_Dgrid.Cell(r, kv).ForeColor = Color.DarkRed Then
                    delRowCol.Add(kv)
                End If
            Next

            Call xw.WriteAttributeString("DicRowCheck", String.Format("{0}", JsonConvert.SerializeObject(delRowCol)))
            ' The column 6 tag is stored as a JSON string; LoadFile turns it back into a string
            ' and then parses that string as a dictionary looking for a CallRow key.
            Call xw.WriteAttributeString("Tag", JsonConvert.SerializeObject(Dic_Dgrid.Cell(r, 6).Tag))
            r = r + 1
            Call xw.WriteEndElement() 'End DevName
        Next
    End Sub

    ''' <summary>
    ''' Walks the header from column 8 and groups columns by their merged ranges: a row 1 range
    ''' becomes a DevName element, each row 2 range inside it becomes a Function taking its name
    ''' from row 3, and each column becomes an ID with the texts of rows 4 and 5.
    ''' </summary>
    Public Sub WriteColNodeToXml(xw As XmlWriter)
        Dim firstrow As Int32
        Dim Lastrow As Int32
        Dim firstcol As Int32
        Dim lastcol As Int32
        For i = 8 To Dic_Dgrid.Cols - 1
            With Dic_Dgrid.Range(1, i, 1, i)
                firstrow = .FirstRow
                Lastrow = .LastRow
                firstcol = .FirstCol
                lastcol = .LastCol
            End With
            If String.IsNullOrEmpty(Dic_Dgrid.Cell(firstrow, firstcol).Text) Then
                ' Setting i to the end of the row 1 range makes Next continue after the block; if
                ' cells 8 to 10 are merged, lastcol is 10 and the loop goes on at 11. Empty blocks
                ' are skipped the same way.
                i = lastcol
            Else
                Call xw.WriteStartElement("DevName")
                Call xw.WriteAttributeString("DevName", String.Format("{0}", Dic_Dgrid.Cell(firstrow, firstcol).Text))
                i = lastcol

                ' The For bound is fixed when the loop starts, so the reassignment of lastcol
                ' inside still leaves the loop ending at the row 1 block's last column; i already
                ' took that value on the line above.
                For Col = firstcol To lastcol
                    With Dic_Dgrid.Range(2, Col, 2, Col)
                        firstrow = .FirstRow
                        Lastrow = .LastRow
                        firstcol = .FirstCol
                        lastcol = .LastCol
                    End With
                    Call xw.WriteStartElement("Function")
                    Call xw.WriteAttributeString("DataType", String.Format("{0}", Dic_Dgrid.Cell(firstrow, firstcol).Text))
                    Call xw.WriteAttributeString("Name", String.Format("{0}", Dic_Dgrid.Cell(firstrow + 1, firstcol).Text))
                    For IDCol = firstcol To lastcol
                        Call xw.WriteStartElement("ID")
                        Call xw.WriteAttributeString("Val", String.Format("{0}", Dic_Dgrid.Cell(firstrow + 2, IDCol).Text))
                        Call xw.WriteAttributeString("Name", String.Format("{0}", Dic_Dgrid.Cell(firstrow + 3, IDCol).Text))
                        ' Holds the column's Visible state despite its name, and LoadFile assigns
                        ' it back to Visible.
                        Call xw.WriteAttributeString("LockCol", CStr(Dic_Dgrid.Column(IDCol).Visible))
                        Call xw.WriteEndElement() 'End ID
                    Next
                    Call xw.WriteEndElement() 'End Function
                    Col = lastcol
                Next
                Call xw.WriteEndElement() 'End DevName
            End If
        Next
    End Sub

    ''' <summary>
    ''' Expects a grid that already has its header rows and at least column 8. It clears no grid
    ''' rows, so the first loaded row lands at row 7, matching Save, only when the data rows are
    ''' already gone. Elements are processed in file order.
    ''' </summary>
    Public Function LoadFile(ByVal OuputFullName As String)
        Dim tmpnow = Now()
        Dim doc As New XmlDocument
        Call doc.Load(OuputFullName)
        InsertColumn = 8
        ' A file without an RcuConfig root gives Nothing here, and the next line then throws.
        Dim root = doc.SelectSingleNode("RcuConfig")
        Dim Alldeve = root.ChildNodes

        For Each dev In Alldeve
            ' Each child must be an element; any other node type fails this cast.
            Dim elm = CType(dev, XmlElement)
            ' Option Compare Text makes these name matches case-insensitive.
            Select Case elm.LocalName
                Case "TimeZone"
                    Dic_TimeZone = elm.InnerText
                    ' Writes the same cell that Save reads.
                    Dic_Dgrid.Cell(3, 7).Text = Dic_TimeZone
                Case "BasicClassFilename"
                    Dic_Bname = elm.InnerText
                Case "ConctionFilename"
                    Dic_Cname = elm.InnerText
                Case "DevNodes"
                    Dic_Devicemodel = JsonConvert.DeserializeObject(Of Dictionary(Of String, DeviceModel))(elm.InnerText)
                Case "Cols"
                    Dim EntryName = String.Empty
                    Dim Datetypename = String.Empty
                    Dim Namename = String.Empty
                    ColumnAnothername.Clear()
                    Dim Mergecolstart = 8
                    For Each DevName In elm.ChildNodes
                        Dim DevNameelm = CType(DevName, XmlElement)
                        EntryName = DevNameelm.Attributes.GetNamedItem("DevName").InnerText
                        For Each DevNameval In DevNameelm.ChildNodes
                            Dim DataTypeelm = CType(DevNameval, XmlElement)
                            Datetypename = DataTypeelm.Attributes.GetNamedItem("DataType").InnerText
                            Namename = DataTypeelm.Attributes.GetNamedItem("Name").InnerText
                            ' One column is inserted per ID child, at InsertColumn. Row 1 is
                            ' merged from the device's first column to the end of the new columns,
                            ' and the merge grows with each Function. Two Functions with 2 and 3
                            ' IDs starting at 8 merge 8..9, then 8..12, leaving Mergecolstart at
                            ' 13.
                            Dic_Dgrid.InsertCol(InsertColumn, DataTypeelm.ChildNodes.Count)
                            Dic_Dgrid.Cell(Dic_DgridCellIndex._devname, Mergecolstart).Text = EntryName
                            With Dic_Dgrid.Range(Dic_DgridCellIndex._devname, Mergecolstart, Dic_DgridCellIndex._devname, InsertColumn + DataTypeelm.ChildNodes.Count - 1)
                                ' Cells are unlocked around each merge and locked again
                                ' afterwards, so the header stays locked once it is built.
                                .Locked = False
                                .Merge()
                                .Locked = True
                            End With

                            Dic_Dgrid.Cell(Dic_DgridCellIndex._typename, InsertColumn).Text = Namename
                            With Dic_Dgrid.Range(Dic_DgridCellIndex._typename, InsertColumn, Dic_DgridCellIndex._typename, InsertColumn + DataTypeelm.ChildNodes.Count - 1)
                                .Locked = False
                                .Merge()
                                .Locked = True
                            End With

                            Dic_Dgrid.Cell(Dic_DgridCellIndex._typeval, InsertColumn).Text = Datetypename
                            With Dic_Dgrid.Range(Dic_DgridCellIndex._typeval, InsertColumn, Dic_DgridCellIndex._typeval, InsertColumn + DataTypeelm.ChildNodes.Count - 1)
                                .Locked = False
                                .Merge()
                                .Locked = True
                            End With


                            For Each DataTypeval In DataTypeelm.ChildNodes
                                Dim Funelm = CType(DataTypeval, XmlElement)
                                Dic_Dgrid.Column(InsertColumn).Width = 30
                                ' Rows 5 and 6 of each ID column are merged so the item name wraps
                                ' over both.
                                With Dic_Dgrid.Range(5, InsertColumn, 6, InsertColumn)
                                    .Locked = False
                                    .WrapText = True
                                    .Merge()
                                End With

                                Dic_Dgrid.Cell(Dic_DgridCellIndex._Devdetatil, InsertColumn).Text = Funelm.Attributes.GetNamedItem("Val").InnerText
                                Dic_Dgrid.Cell(Dic_DgridCellIndex._Enumitem, InsertColumn).Text = Funelm.Attributes.GetNamedItem("Name").InnerText
                                Dic_Dgrid.Column(InsertColumn).Visible = CBool(Funelm.Attributes.GetNamedItem("LockCol").InnerText)

                                ' With device "Dev1", Val "3", item "Lamp" and type "LIGHT", the
                                ' key is "Dev1_Lamp" and the value "Dev1*3*LIGHT". An existing key
                                ' is left unchanged; otherwise one older entry holding the same
                                ' value is removed first.
                                Dim DevnamesearchMt = String.Format("{0}*{1}*{2}", EntryName, Dic_Dgrid.Cell(Dic_DgridCellIndex._Devdetatil, InsertColumn).Text, Datetypename)
                                Dim devnameanothername = String.Format("{0}_{1}", EntryName, Dic_Dgrid.Cell(Dic_DgridCellIndex._Enumitem, InsertColumn).Text)
                                If Not ColumnAnothername.ContainsKey(devnameanothername) Then
                                    For Each feitem In ColumnAnothername
                                        If feitem.Value.Equals(DevnamesearchMt) Then
                                            Call ColumnAnothername.Remove(feitem.Key)
                                            ' Leaving the loop right after Remove keeps the
                                            ' enumerator from advancing over a changed dictionary,
                                            ' which would throw.
                                            Exit For
                                        End If
                                    Next
                                    ColumnAnothername.Add(devnameanothername, DevnamesearchMt)
                                End If
                                InsertColumn += 1
                            Next
                        Next
                        Mergecolstart = InsertColumn
                    Next
                    ' Hides the column just after the last inserted one by giving it zero width.
                    Dic_Dgrid.Column(InsertColumn).Width = 0
                    Dic_Dgrid.Range(1, 8, 5, Dic_Dgrid.Cols - 1).Alignment = 10
                Case "Rows"
                    ' Only the list is cleared; rows are appended after whatever rows the grid
                    ' already has.
                    Dic_ActionConfiguration.Clear()
                    ' Collects grid rows whose column 6 tag has a non-empty CallRow; they are
                    ' locked once all rows are loaded.
                    Dim rowHiply As List(Of Integer)
                    Dim rowHiplyCheck As List(Of Integer)
                    rowHiply = New List(Of Integer)
                    rowHiplyCheck = New List(Of Integer)
                    Dim k As Integer = 0

                    ' Any failing row (bad JSON, or a non-numeric scene value in CInt) ends the
                    ' load with an error that names the row, which reaches the caller.
                    Try
                        For Each item In elm.ChildNodes

                            ' k counts elements from 1 and is used to name the failing element in
                            ' the error message.
                            k += 1
                            If k = 57 Then
                                Console.WriteLine(k)
                            End If
                            Dim val = CType(item, XmlElement)
                            Dim temprowtat As New TableRowTag()
                            temprowtat.G_DevModeName = val.Attributes.GetNamedItem("DevName").InnerText
                            temprowtat.G_DevNodeName = val.Attributes.GetNamedItem("DataType").InnerText
                            temprowtat.G_DevNodeIndex = CInt(val.Attributes.GetNamedItem("Name").InnerText)
                            temprowtat.G_KeyType = JsonConvert.DeserializeObject(Of List(Of String))(val.Attributes.GetNamedItem("KeyType").InnerText)
                            temprowtat.G_DicRow = JsonConvert.DeserializeObject(Of Dictionary(Of Integer, String))(val.Attributes.GetNamedItem("DicRow").InnerText)
                            ' Save always writes seven attributes, so only elements with exactly
                            ' seven supply the DicRowCheck list.
                            If val.Attributes.Count = 7 Then
                                rowHiplyCheck = JsonConvert.DeserializeObject(Of List(Of Integer))(val.Attributes.GetNamedItem("DicRowCheck").InnerText)
                            End If
                            Dic_ActionConfiguration.Add(temprowtat)
                            ' AddItem appends the row, so Rows - 1 is the new row and Rows - 2 the
                            ' one above it.
                            Dic_Dgrid.AddItem("", True)

                            For Each kv In temprowtat.G_DicRow
                                If kv.Key = Dic_DgridCellIndex._Callfunction Then
                                    Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, kv.Key).Tag = JsonConvert.DeserializeObject(Of String)(val.Attributes.GetNamedItem("Tag").InnerText)
                                    ' The tag string is parsed as a dictionary; a null result,
                                    ' such as from a stored null, skips the CallRow test.
                                    Dim FunCaltag = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, kv.Key).Tag)
                                    If Not IsNothing(FunCaltag) Then
                                        If FunCaltag.ContainsKey("CallRow") AndAlso Not String.IsNullOrEmpty(FunCaltag("CallRow")) Then
                                            rowHiply.Add(Dic_Dgrid.Rows - 1)
                                        End If
                                    End If
                                End If
                                If kv.Key = Dic_DgridCellIndex._Scenen Then
                                    ' The scene column value must be numeric for CInt, or the
                                    ' whole load fails with this element's number.
                                    Dim tmpscenid = CInt(kv.Value)
                                    If Me.G_SceneID < tmpscenid Then
                                        Me.G_SceneID = tmpscenid
                                    End If
                                End If
                                If kv.Value.Contains("*") Then
                                    ' Values holding '*' are shortened for display: the device
                                    ' type found by CtabRange from header row 2 at this column is
                                    ' passed to EstimateFilag. Other values are shown as stored.
                                    Dim tempseldev As New CtabRange(Dic_Dgrid, Dic_DgridCellIndex._typeval, kv.Key)
                                    Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, kv.Key).Text = EstimateFilag(kv.Value, tempseldev.devname)
                                Else
                                    Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, kv.Key).Text = kv.Value
                                End If
                                ' Every written cell starts black; the DarkRed marks from
                                ' DicRowCheck are applied further down.
                                Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, kv.Key).ForeColor = Color.Black
                            Next

                            ' Reads the text of the column 1 range holding the row above. When it
                            ' names the same device, the two rows are merged in column 1, so
                            ' consecutive rows of one device share a cell. HOSTSERVICE rows are
                            ' compared by node name, other rows by device name.
                            Dim dicsdev = GetgrdRange(Me.Dic_Dgrid, Dic_Dgrid.Rows - 2, Dic_DgridCellIndex._devname, 1)
                            If temprowtat.G_DevNodeName.Equals("HOSTSERVICE") Then
                                If dicsdev.Equals(temprowtat.G_DevNodeName) Then
                                    With Dic_Dgrid.Range(Dic_Dgrid.Rows - 2, Dic_DgridCellIndex._devname, Dic_Dgrid.Rows - 1, Dic_DgridCellIndex._devname)
                                        .WrapText = True
                                        .Locked = False
                                        .Merge()
                                        .Locked = True
                                    End With
                                Else
                                    Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, Dic_DgridCellIndex._devname).Text = "HOSTSERVICE"
                                End If
                            Else
                                If dicsdev.Equals(temprowtat.G_DevModeName) Then
                                    With Dic_Dgrid.Range(Dic_Dgrid.Rows - 2, Dic_DgridCellIndex._devname, Dic_Dgrid.Rows - 1, Dic_DgridCellIndex._devname)
                                        .WrapText = True
                                        .Locked = False
                                        Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, Dic_DgridCellIndex._devname).Text = temprowtat.G_DevModeName
                                        .Merge()
                                        Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, Dic_DgridCellIndex._devname).Text = temprowtat.G_DevModeName
                                        .Locked = True
                                    End With
                                    Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, Dic_DgridCellIndex._devname).Text = temprowtat.G_DevModeName
                                Else
                                    Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, Dic_DgridCellIndex._devname).Text = temprowtat.G_DevModeName
                                End If
                            End If
                            If temprowtat.G_DevNodeName.Equals("语音") Then
                                ' Rows whose node name is "语音" are locked whole.
                                Dic_Dgrid.Row(Dic_Dgrid.Rows - 1).Locked = True
                            End If
                            For Each colln In rowHiplyCheck
                                ' The DarkRed font is what Save's WriteRowNodeToXml detects to
                                ' write DicRowCheck again.
                                Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, colln).BackColor = Color.OrangeRed
                                Dic_Dgrid.Cell(Dic_Dgrid.Rows - 1, colln).ForeColor = Color.DarkRed
                            Next

                        Next
                    Catch ex As Exception
                        Console.WriteLine(k)
                        ' Wraps the error with the element number and keeps the original as the
                        ' inner exception; rows added before the failure remain in the grid and
                        ' the list.
                        Throw New Exception(String.Format("LoadXml row {0}: {1}", k, ex.Message), ex)
                    End Try
                    For Each rown In rowHiply
                        ' Locking happens after all rows exist, so the row numbers gathered above
                        ' still point at the same rows.
                        Dic_Dgrid.Row(rown).Locked = True
                    Next
                    ' Formatting is applied once over all appended rows rather than row by row.
                    Dic_Dgrid.Range(6, 0, Dic_Dgrid.Rows - 1, Dic_Dgrid.Cols - 1).Alignment = 10
                    Dic_Dgrid.Range(7, 6, Dic_Dgrid.Rows - 1, Dic_Dgrid.Cols - 1).CellType = 1

                    '不要使用布尔类型的
                    Dic_Dgrid.Range(7, 2, Dic_Dgrid.Rows - 1, 2).CellType = 2
                    ' One past the highest scene number seen, or one more than the value already
                    ' held if that was larger.
                    G_SceneID += 1
                Case Else
                    ' An unknown element aborts the load, while the elements already handled stay
                    ' applied.
                    Throw New Exception(String.Format("LoadXml untreated localName:{0}", elm.LocalName))
            End Select
        Next
    End Function

    ''' <summary>
    ''' Shortens a stored value of the form "scene,part*part*...". It keeps the text before the
    ''' first line feed, takes the part after the last comma, and splits it on '*'; the chosen
    ''' part's last space-separated word is returned. For "S1,a*b*Mode On" with DO the result is
    ''' "On". Empty input, no comma, unlisted types and the CLED types give an empty string.
    ''' </summary>
    Public Function EstimateFilag(ByVal cellstr As String, nodename As String) As String
        If String.IsNullOrEmpty(cellstr) OrElse String.IsNullOrEmpty(nodename) Then
            Return String.Empty
        End If
        '场景1,参数1*参数2*类型
        Dim tmpspl2 = cellstr.Split(ControlChars.Lf)
        Dim tmp2 = tmpspl2(0).Split(",")
        If tmp2.Length < 2 Then
            Return String.Empty
        End If
        Dim tmp3 = tmp2(tmp2.Length - 1).Split("*")
        Dim resultstr = String.Empty
        ' Option Compare Text makes these type names match regardless of case.
        Select Case nodename
            Case "CLED_FRESHAIR", "CLEDFLOORHEAT"
            Case "485FloorHeat", "485FreshAir"
                ' Needs at least four '*' parts and returns the last word of the fourth.
                If tmp3.Length > 3 Then
                    tmp2 = tmp3(3).Split(" ")
                    resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                End If
            Case "485MUSIC"
                resultstr = cellstr
            Case "Carbon_Device", "Dev_Energy_Monitor"
                resultstr = cellstr
            Case "DRY_NoCard"
                resultstr = cellstr
            Case "Dev_ColorTemp"
                resultstr = cellstr
            Case "INFRARED_FORWARD"
                ' With three parts, only the third part's last word is returned; with more parts,
                ' the result is the third and fourth parts' last words joined by a colon.
                If tmp3.Length = 3 Then
                    tmp2 = tmp3(2).Split(" ")
                    resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                ElseIf tmp3.Length > 3 Then
                    tmp2 = tmp3(2).Split(" ")
                    resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                    tmp2 = tmp3(3).Split(" ")
                    resultstr = String.Format("{0}:{1}", resultstr, tmp2(tmp2.Length - 1))
                End If
            Case "RELAY"
                If tmp3.Length > 2 Then
                    tmp2 = tmp3(2).Split(" ")
                    resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                    ' The two matching literals are replaced by fixed single characters built with
                    ' Chr; any other word is returned unchanged.
                    If resultstr.Equals("开") Then
                        resultstr = Chr(-24116).ToString()
                    ElseIf resultstr.Equals("关") Then
                        resultstr = Chr(-23592).ToString()
                    End If
                End If
            Case "Dimming"

                resultstr = cellstr
                ' Returns the full value unless there are at least three parts and the value names
                ' the light-control action without the excluded wordings. The fourth part is used
                ' when it exists, otherwise the third.
                If tmp3.Length > 2 AndAlso cellstr.Contains("控制灯光") AndAlso Not cellstr.Contains("调光") AndAlso Not cellstr.Contains("控制灯光 - 仅") Then
                    If tmp3.Length > 3 Then
                        tmp2 = tmp3(3).Split(" ")
                    Else
                        tmp2 = tmp3(2).Split(" ")
                    End If

                    resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                    ' An "80" whose third part contains "开" and a "0" (or a third part containing
                    ' "关") become the two fixed characters; any other word passes through.
                    If resultstr.Equals("80") AndAlso tmp3(2).Contains("开") Then
                        resultstr = Chr(-24116).ToString()
                    ElseIf resultstr.Equals("0") OrElse tmp3(2).Contains("关") Then
                        resultstr = Chr(-23592).ToString()
                    Else
                        resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                    End If
                End If
            Case "PB_LINE_CONTROL", "PB_STRIP_DEVICE", "PB_LED_DEVICE"
                resultstr = cellstr
                ' Converted only when the first line contains "PB灯带亮度控制" and there are at least
                ' four parts; "80" and "0" map to the same two characters as above.
                If tmp3.Length > 3 AndAlso
                    tmpspl2(0).Contains("PB灯带亮度控制") Then
                    tmp2 = tmp3(3).Split(" ")
                    resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                    If resultstr.Equals("80") Then
                        resultstr = Chr(-24116).ToString()
                    ElseIf resultstr.Equals("0") Then
                        resultstr = Chr(-23592).ToString()
                    End If
                End If
            Case "DO", "LIGHT", "DRY_CURTAIN", "CURTAIN"
                If tmp3.Length > 2 Then
                    tmp2 = tmp3(2).Split(" ")
                    resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                End If
            Case "RS485_Curtain"
                resultstr = cellstr
                ' Only values with exactly three parts are shortened; every other value is
                ' returned whole.
                If tmp3.Length = 3 Then
                    tmp2 = tmp3(2).Split(" ")
                    resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                End If
            Case "BLEMUSIC", "HOPO_Curtain", "Scene_Restore"
                resultstr = cellstr
            Case "LOCK"
                resultstr = cellstr
            Case "MUSIC", "Dev_VirtualGlobalSet"
                resultstr = cellstr
            Case "Temp"
                ' Needs six or more parts and joins the last words of the fifth and sixth with no
                ' separator; "Mode Cool" and "Set 26" give "Cool26".
                If tmp3.Length > 5 Then
                    tmp2 = tmp3(4).Split(" ")
                    resultstr = String.Format("{0}", tmp2(tmp2.Length - 1))
                    tmp2 = tmp3(5).Split(" ")
                    resultstr = String.Format("{0}{1}", resultstr, tmp2(tmp2.Length - 1))
                End If
            Case Else

        End Select
        Return resultstr
    End Function

    ''' <summary>
    ''' Reads the range for the cell (r,c), as WriteColNodeToXml does for merged header cells.
    ''' Selector 1 returns the text of the range's first cell, selectors 2 to 5 return the first
    ''' column, last column, first row or last row as a string, and any other selector returns an
    ''' empty string.
    ''' </summary>
    Public Function GetgrdRange(grd As Grid, r As Int32, c As Int32, selectstr As Integer) As String
        Dim returnstr As String
        returnstr = String.Empty
        With grd.Range(r, c, r, c)
            Select Case selectstr
                Case 1
                    returnstr = grd.Cell(.FirstRow, .FirstCol).Text
                Case 2
                    returnstr = .FirstCol
                Case 3
                    returnstr = .LastCol
                Case 4
                    returnstr = .FirstRow
                Case 5
                    returnstr = .LastRow
                Case Else

            End Select
        End With
        Return returnstr
    End Function
End Class
