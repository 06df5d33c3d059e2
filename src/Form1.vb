' Converts a frequency list between an XML memory-entry file and a JSON bookmark file, using one
' data grid as the shared model. Loading either format fills dgEntries with the same five columns
' (group, name, frequency, mode, bandwidth). The convert button then writes the grid out in the
' other format, chosen by the same ".xml" test on the loaded file name. Row Tags hold the name
' used as each JSON bookmark key: getTagValue computes it at load time, dgEntries_CellEndEdit
' recomputes it after an edit, and blnInserting silences that handler during loading. The two band
' tables translate between mode names in the grid and numeric JSON mode codes.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class Form1
    ''' <summary>
    ''' Reused on every XML load; each Load replaces the previous contents.
    ''' </summary>
    Dim doc As New XmlDocument

    Dim strAppTitle As String = "SDR# <> SDR++ Frequency Converter"
    ''' <summary>
    ''' Set before grid rows are added and cleared on both success and failure, so
    ''' dgEntries_CellEndEdit skips Tag recomputation only while a load is running.
    ''' </summary>
    Dim blnInserting As Boolean = False

    Private Sub btnLoadFile_MouseClick(sender As Object, e As MouseEventArgs) Handles btnLoadFile.MouseClick
        ' A cancelled dialog or a non-left click leaves the current grid untouched.
        If e.Button = MouseButtons.Left AndAlso OpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' The grid is cleared and convert disabled before parsing, so a failed load leaves
            ' nothing to convert.
            dgEntries.Rows.Clear()
            btnConvert.Enabled = False

            ' This is a case-sensitive substring test on the whole path, so a path such as
            ' "C:\lists.xml\a.json" takes the XML branch, and any path without ".xml" is treated
            ' as JSON.
            If OpenFileDialog.FileName.Contains(".xml") Then
                '-- XML File --
                Try
                    'XML version -> JSON for processing
                    doc.Load(OpenFileDialog.FileName)
                    lblStatus.Text = "Status: Loading XML..."
                    lblStatus.Update()

                    ' SerializeXmlNode turns the root element and each child element into
                    ' same-named JSON properties, so a file without these elements throws inside
                    ' this Try and shows the message.
                    Dim strJDoc = JsonConvert.SerializeXmlNode(doc)
                    ' Repeated MemoryEntry elements become a JSON array, which is indexed by
                    ' position below. A single entry becomes an object, so it is wrapped in one.
                    Dim objDoc = JObject.Parse(strJDoc)("ArrayOfMemoryEntry")("MemoryEntry")
                    If TypeOf objDoc Is JObject Then objDoc = New JArray(objDoc)

                    For intNode As Integer = 0 To objDoc.Count - 1
                        'Need to prevent recursion... :/
                        blnInserting = True
                        ' Passing -1 excludes no row, and the entry being added is not in the grid
                        ' yet, so the first entry with a name keeps it plain and later duplicates
                        ' get a suffix: two "Tower" entries at 100 and 200 become "Tower" and
                        ' "Tower (200)".
                        Dim strFormattedName As String = getTagValue(objDoc(intNode).selecttoken("Name"), objDoc(intNode).selecttoken("Frequency"), -1)

                        'Inserts entry
                        Dim intNewIndex As Integer = dgEntries.Rows.Add(objDoc(intNode).selecttoken("GroupName"), objDoc(intNode).selecttoken("Name"), objDoc(intNode).selecttoken("Frequency"), objDoc(intNode).selecttoken("DetectorType"), objDoc(intNode).selecttoken("FilterBandwidth"))
                        'Sets the proper tag
                        dgEntries.Rows(intNewIndex).Tag = strFormattedName
                    Next

                    ' An empty list leaves the convert button disabled and the entry count hidden.
                    If dgEntries.RowCount > 0 Then
                        'Enable the convert button, set the status text
                        lblStatus.Text = "Status: Ready to Convert..."
                        lblStatus.Update()

                        lblNumEntries.Text = "Entries: " & dgEntries.Rows.Count.ToString
                        lblNumEntries.Visible = True

                        btnConvert.Enabled = True
                    End If

                    blnInserting = False

                Catch ex As Exception
                    blnInserting = False
                    ' Any failure while parsing or filling the grid lands here, not only a
                    ' malformed file.
                    MsgBox("File is not a valid SDR Sharp Frequency XML file", MsgBoxStyle.ApplicationModal, strAppTitle)
                End Try
            Else
                '-- JSON File --
                Try
                    'JSON -> Object Model
                    lblStatus.Text = "Status: Loading JSON..."
                    lblStatus.Update()

                    ' Expects a top-level "lists" object; if it is missing, objLists is Nothing
                    ' and the Count check throws into the Catch below.
                    Dim objLists As JObject = JObject.Parse(System.IO.File.ReadAllText(OpenFileDialog.FileName))("lists")

                    ' With zero lists nothing is added and the status stays at "Loading JSON...".
                    If objLists.Count > 0 Then
                        blnInserting = True
                        For Each objList As KeyValuePair(Of String, JToken) In objLists
                            Dim strListname As String = objList.Key
                            Dim objBookmarks As JObject = objList.Value("bookmarks")
                            ' Each bookmark's key becomes the grid's name column; its list key
                            ' becomes the group column.
                            For Each objEntry As KeyValuePair(Of String, JToken) In objBookmarks
                                Dim strName As String = objEntry.Key
                                Dim strBandwidth As String = objEntry.Value.selecttoken("bandwidth")
                                Dim strFrequency As String = objEntry.Value.selecttoken("frequency")
                                ' A mode outside 0 to 7 returns Nothing, leaving the mode cell
                                ' empty.
                                Dim strBand As String = getBandNameByNumber(objEntry.Value.selecttoken("mode"))

                                ' No Tag is set on this path; Tags are read only by convertToJSON,
                                ' which a JSON load never reaches because convert goes to XML.
                                dgEntries.Rows.Add(strListname, strName, strFrequency, strBand, strBandwidth)
                            Next
                        Next

                        If dgEntries.RowCount > 0 Then
                            'Enable the convert button, set the status text
                            lblStatus.Text = "Status: Ready to Convert..."
                            lblStatus.Update()

                            lblNumEntries.Text = "Entries: " & dgEntries.Rows.Count.ToString
                            lblNumEntries.Visible = True

                            btnConvert.Enabled = True
                        End If

                        blnInserting = False
                    End If
                Catch ex As Exception
                    blnInserting = False
                    MsgBox("File is not a valid SDR++ Frequency JSON file", MsgBoxStyle.ApplicationModal, strAppTitle)
                End Try
            End If
        End If
    End Sub

    Private Sub btnConvert_MouseClick(sender As Object, e As MouseEventArgs) Handles btnConvert.MouseClick
        If e.Button = MouseButtons.Left Then
            lblStatus.Text = "Status: Converting..."
            lblStatus.Update()

            ' Repeats the load test, so conversion always goes to the format opposite the loaded
            ' file.
            If OpenFileDialog.FileName.Contains(".xml") Then
                convertToJSON()
            Else
                convertToXML()
            End If
        End If

    End Sub

    ''' <summary>
    ''' This is the inverse of getBandNameByNumber, so keep both tables in step. A name outside
    ''' these eight returns Nothing.
    ''' </summary>
    Function getBandCodeByString(strBand As String)

        ' Matching is exact, so "nfm" or " NFM" falls through and returns Nothing.
        Select Case strBand
            Case "NFM"
                Return 0
            Case "WFM"
                Return 1
            Case "AM"
                Return 2
            Case "DSB"
                Return 3
            Case "USB"
                Return 4
            Case "CW"
                Return 5
            Case "LSB"
                Return 6
            Case "RAW"
                Return 7
        End Select

    End Function

    Function getBandNameByNumber(intBand As Int16)

        ' Codes outside 0 to 7 fall through and return Nothing.
        Select Case intBand
            Case 0
                Return "NFM"
            Case 1
                Return "WFM"
            Case 2
                Return "AM"
            Case 3
                Return "DSB"
            Case 4
                Return "USB"
            Case 5
                Return "CW"
            Case 6
                Return "LSB"
            Case 7
                Return "RAW"
        End Select

    End Function

    ''' <summary>
    ''' Scans the name column of every row; if any row other than intRowIndex has the same name, the
    ''' result is "name (frequency)", else the plain name. A caller passes its own row index to keep
    ''' a row from matching itself.
    ''' </summary>
    Function getTagValue(strChannelName As String, strFrequency As String, intRowIndex As Integer)
        For intRow = 0 To dgEntries.RowCount - 1
            If Convert.ToString(dgEntries.Rows(intRow).Cells(1).Value) = strChannelName AndAlso intRow <> intRowIndex Then
                Return strChannelName & " (" & strFrequency & ")"
            End If
        Next

        Return strChannelName
    End Function

    Private Sub dgEntries_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgEntries.CellEndEdit
        If blnInserting = False Then
            ' Uses the edited row's current name and frequency, excluding the row itself; other
            ' rows sharing the old or new name keep their existing Tags.
            Dim strFormattedName As String = getTagValue(Convert.ToString(dgEntries.Rows(e.RowIndex).Cells(1).Value), Convert.ToString(dgEntries.Rows(e.RowIndex).Cells(2).Value), e.RowIndex)
            dgEntries.Rows(e.RowIndex).Tag = strFormattedName
        End If
    End Sub

    Private Sub convertToJSON()
        'Get distinct list of groups
        Dim listGroups As New List(Of String)
        ' Collects each distinct group name once; each becomes one JSON list.
        For Each row In dgEntries.Rows
            Dim strGroup As String = row.cells(0).value

            If Not listGroups.Contains(strGroup) Then
                listGroups.Add(strGroup)
            End If
        Next

        ' Sorting sets the order lists are written in and makes the alphabetically first group the
        ' selectedList.
        listGroups.Sort()

        'I could serialize a JSON object, but harder to mirror the file this way
        Dim strJSON As New StringBuilder

        'Select a folder to save in
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            ' Built by hand: every bookmark and list is appended with a trailing comma, and the
            ' last comma of each level is trimmed before its closing brace.
            strJSON.Append("{")
            strJSON.Append(Chr(34) & "bookmarkDisplayMode" & Chr(34) & ": 1,")
            strJSON.Append(Chr(34) & "lists" & Chr(34) & ": {")

            For Each group In listGroups
                'List name
                strJSON.Append(JsonConvert.ToString(group) & ": {")
                strJSON.Append(Chr(34) & "bookmarks" & Chr(34) & ": {")

                For Each row In dgEntries.Rows
                    If row.cells(0).value = group Then
                        ' JsonConvert.ToString wraps the Tag in quotes and escapes it, giving a
                        ' valid key.
                        strJSON.Append(JsonConvert.ToString(CStr(row.tag)) & ": {")
                        ' Bandwidth and frequency are appended unquoted, so the cells must already
                        ' hold numeric text for the output to parse.
                        strJSON.Append(Chr(34) & "bandwidth" & Chr(34) & ": " & row.cells(4).value & ",")
                        strJSON.Append(Chr(34) & "frequency" & Chr(34) & ": " & row.cells(2).value & ",")
                        ' A mode name the table does not know yields Nothing, which concatenates
                        ' as an empty value.
                        strJSON.Append(Chr(34) & "mode" & Chr(34) & ": " & getBandCodeByString(row.cells(3).value))
                        strJSON.Append("},")
                    End If
                Next

                'Dump the last comma...
                strJSON.Remove(strJSON.Length - 1, 1)
                ' After the trim, "...}" becomes "...}}," closing the bookmarks object; the next
                ' line closes the list object and leaves a comma for the next list.
                strJSON.Append("},")
                strJSON.Append(Chr(34) & "showOnWaterfall" & Chr(34) & ": true },")
            Next

            'Dump the last comma...
            strJSON.Remove(strJSON.Length - 1, 1)
            strJSON.Append("},")
            ' listGroups(0) is the first group after sorting.
            strJSON.Append(Chr(34) & "selectedList" & Chr(34) & ": " & JsonConvert.ToString(listGroups(0)) & "}")

            JsonConvert.SerializeObject(strJSON)

            'Write the file
            Try
                Dim strFileRoot As String = FolderBrowserDialog.SelectedPath

                ' An existing config file is renamed rather than overwritten, so the previous
                ' bookmarks survive.
                If My.Computer.FileSystem.FileExists(strFileRoot & "\frequency_manager_config.json") Then
                    ' Colons are removed from the time because they are not allowed in Windows
                    ' file names.
                    Dim strNewFileName As String = strFileRoot & "\frequency_manager_config_" & DateString & "_" & TimeString.Replace(":", "") & ".json"
                    MsgBox("Backing up existing file to: " & strNewFileName)
                    File.Move(strFileRoot + "\frequency_manager_config.json", strNewFileName)
                End If


                ' False opens the writer in overwrite mode rather than append.
                Dim objWriter = My.Computer.FileSystem.OpenTextFileWriter(FolderBrowserDialog.SelectedPath & "\frequency_manager_config.json", False)
                objWriter.WriteLine(strJSON.ToString)
                objWriter.Close()
            Catch ex As Exception
                MsgBox("File error! " & ex.Message, MsgBoxStyle.ApplicationModal, strAppTitle)
                lblStatus.Text = "Status: Ready to Convert..."
                ' Returning here skips the "Done" status and the success message.
                Return
            End Try

            lblStatus.Text = "Status: Done!"
            lblStatus.Update()
            MsgBox("Saved file, ready for use in SDR++", MsgBoxStyle.ApplicationModal, strAppTitle)
        Else
            ' Cancelling the folder dialog writes nothing and restores the ready status.
            lblStatus.Text = "Status: Ready to Convert..."
            lblStatus.Update()
        End If

    End Sub

    Private Sub convertToXML()
        'I could serialize an XML doc here, but harder to mirror the file exactly
        Dim strXML As New StringBuilder

        'Select a folder to save in
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            ' Declaration and root namespaces are written verbatim so the output matches the
            ' layout of the loaded XML format.
            strXML.Append("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "utf-8" & Chr(34) & "?>")
            strXML.Append(vbCrLf)
            strXML.Append("<ArrayOfMemoryEntry xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & " xmlns:xsd=" & Chr(34) & "http://www.w3.org/2001/XMLSchema" & Chr(34) & ">")

            For Each row In dgEntries.Rows
                strXML.Append(vbCrLf)
                strXML.Append("<MemoryEntry>")
                strXML.Append(vbCrLf)
                ' IsFavourite and Shift are written as fixed values for every row because the grid
                ' holds no columns for them.
                strXML.Append("<IsFavourite>false</IsFavourite>")
                strXML.Append(vbCrLf)
                ' Name and group are escaped because they are free text; frequency, detector and
                ' bandwidth are written as they appear in the cells.
                strXML.Append("<Name>" & System.Security.SecurityElement.Escape(Convert.ToString(row.cells(1).value)) & "</Name>")
                strXML.Append(vbCrLf)
                strXML.Append("<GroupName>" & System.Security.SecurityElement.Escape(Convert.ToString(row.cells(0).value)) & "</GroupName>")
                strXML.Append(vbCrLf)
                strXML.Append("<Frequency>" & row.cells(2).value & "</Frequency>")
                strXML.Append(vbCrLf)
                ' The detector type is the mode name held in the grid, e.g. "NFM" for a JSON mode
                ' of 0.
                strXML.Append("<DetectorType>" & row.cells(3).value & "</DetectorType>")
                strXML.Append(vbCrLf)
                strXML.Append("<Shift>0</Shift>")
                strXML.Append(vbCrLf)
                strXML.Append("<FilterBandwidth>" & row.cells(4).value & "</FilterBandwidth>")
                strXML.Append(vbCrLf)
                strXML.Append("</MemoryEntry>")
            Next

            strXML.Append(vbCrLf)
            strXML.Append("</ArrayOfMemoryEntry>")

            'Write the file
            Try
                Dim strFileRoot As String = FolderBrowserDialog.SelectedPath

                ' Same backup-then-write scheme as convertToJSON, with the existing
                ' frequencies.xml renamed to a timestamped name first.
                If My.Computer.FileSystem.FileExists(strFileRoot & "\frequencies.xml") Then
                    Dim strNewFileName As String = strFileRoot & "\frequencies_" & DateString & "_" & TimeString.Replace(":", "") & ".xml"
                    MsgBox("Backing up existing file to: " & strNewFileName)
                    File.Move(strFileRoot + "\frequencies.xml", strNewFileName)
                End If


                Dim objWriter = My.Computer.FileSystem.OpenTextFileWriter(FolderBrowserDialog.SelectedPath & "\frequencies.xml", False)
                objWriter.WriteLine(strXML.ToString)
                objWriter.Close()
            Catch ex As Exception
                MsgBox("File error! " & ex.Message, MsgBoxStyle.ApplicationModal, strAppTitle)
                lblStatus.Text = "Status: Ready to Convert..."
                Return
            End Try

            lblStatus.Text = "Status: Done!"
            lblStatus.Update()
            MsgBox("Saved file, ready for use in SDR-Sharp", MsgBoxStyle.ApplicationModal, strAppTitle)
        Else
            lblStatus.Text = "Status: Ready to Convert..."
            lblStatus.Update()
        End If

    End Sub
End Class
