Namespace SampleApp_iID_interface_prot.V4_VB2010
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "iID tag - Scan timer"

    ''' <summary>
    ''' One identify per tick. A tag seen again gets its count raised and moves to the end of
    ''' listBox_UID, uidlist and counters, so one index serves all three.
    ''' </summary>
    Private Sub Timer_Scan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Scan.Tick
        ' wrap the progress bar before the increment (Value above Maximum throws)
        If (Me.progressBar.Value = Me.progressBar.Maximum) Then
            Me.progressBar.Value = Me.progressBar.Minimum
        End If
        Me.progressBar.Value += 1
        Me.Refresh()

        ' Cancelling stops the scan and switches the presence check back on. This tick still goes on to the identify below.
        If (cancelread = True) Then
            Me.progressBar.Value = 0
            Timer_Scan.Enabled = False
            Timer_CheckReader.Enabled = True
        End If

        ergeb = Reader.Reader_Identify()

        If (ergeb = 0) Then
            ' tag already in the list?
            Dim z As Integer = uidlist.IndexOf(Reader.UIDText)
            If (z <> -1) Then
                ' raise its count and move it to the end of both lists
                counters(z) += 1
                Dim strEntry As String = Reader.UIDText & " (" & counters(z) & ") "
                Me.listBox_UID.Items.RemoveAt(z)
                Me.listBox_UID.Items.Add(strEntry)
                uidlist.RemoveAt(z)
                uidlist.Add(Reader.UIDText)

                ' shift the counts after z down, then put this tag's count in the last used slot
                Dim count As Integer = counters(z)
                For CntIdx = z To (counters.Length - 2)
                    counters(CntIdx) = counters(CntIdx + 1)
                Next
                counters(counters.Length - 2) = 0
                counters(counterspointer - 1) = count

                MessageBeep(MessageBeepType.Ok)
                Return
            End If

            ' new tag
            Me.listBox_UID.Items.Add(Reader.UIDText)
            uidlist.Add(Reader.UIDText)
            counterspointer += 1

            ' grow counters and uidlist once every slot of counters is taken
            If (counterspointer > counters.Length - 1) Then
                ' ReDim without Preserve clears the array, so copy counts and UIDs out first
                Dim oldcounters(counters.Length - 1) As Integer
                Dim olduidlist As New List(Of String)(counters.Length)
                For CntIdx = 0 To (counters.Length - 1)
                    oldcounters(CntIdx) = counters(CntIdx)
                    olduidlist.Add(uidlist.Item(CntIdx))
                Next
                ReDim counters(oldcounters.Length + 100)
                uidlist = New List(Of String)(oldcounters.Length + 100)
                For CntIdx = 0 To (oldcounters.Length - 1)
                    counters(CntIdx) = oldcounters(CntIdx)
                    uidlist.Add(olduidlist(CntIdx))
                Next
            End If

            OLD_UIDText += Reader.UIDText + "\n"

            ' select the newest entry
            Me.listBox_UID.SelectedIndex = Me.listBox_UID.Items.Count - 1
            MessageBeep(MessageBeepType.Ok)
        End If
    End Sub

#End Region

#Region "Text tab - Read and Write"

    Private Sub button_WriteText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_WriteText.Click
        ' red = transfer pending
        Me.panel_ReadWrite.BackColor = Color.Red
        cancelread = False

        ' clear the write buffer up to the text box limit
        For CntIdx = 0 To (Me.Edit_TextDemo.MaxLength - 1)
            Reader.Write_Array(CntIdx) = 0
        Next

        ' copy the text; a character above 255 stops here, nothing is written
        For CntIdx = 0 To (Me.Edit_TextDemo.TextLength - 1)
            Try
                Reader.Write_Array(CntIdx) = Convert.ToByte(Me.Edit_TextDemo.Text.Chars(CntIdx))
            Catch ex As Exception
                MessageBeep(MessageBeepType.ErrorBeep)
                Exit Sub
            End Try
        Next

        Timer_WriteText.Enabled = True
    End Sub

    Private Sub button_ReadText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_ReadText.Click
        Me.panel_ReadWrite.BackColor = Color.Red
        Me.Edit_TextDemo.Text = ""
        cancelread = False
        Timer_ReadText.Enabled = True
    End Sub

    Private Sub button_CancelText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_CancelText.Click
        ' stop reading/writing and clear the busy colour at once
        cancelread = True
        Me.Edit_TextDemo.Text = ""
        Me.panel_ReadWrite.BackColor = Me.tabPage_TextDemo.BackColor
    End Sub

    Private Sub Timer_ReadText_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_ReadText.Tick
        If (Me.progressBar.Value = Me.progressBar.Maximum) Then
            Me.progressBar.Value = Me.progressBar.Minimum
        End If
        Me.progressBar.Value += 1
        Me.Refresh()

        ' cancel returns before the identify
        If (cancelread = True) Then
            Me.progressBar.Value = 0
            Timer_ReadText.Enabled = False
            Return
        End If

        ergeb = Reader.Reader_Identify()

        If (ergeb = 0) Then
            Me.panel_ReadWrite.BackColor = Color.LightGreen
            Me.Refresh()

            Reader.From = 0
            If (Reader.InterfaceType <> InterfaceTypes.Interface_868MHz) Then
                ' text box limit, capped at the tag's capacity
                Reader.Length = Me.Edit_TextDemo.MaxLength
                If (Reader.Length > Reader.TagMaxLength) Then
                    Reader.Length = Reader.TagMaxLength
                End If
            Else
                Reader.Length = 16 ' DF Read Block with fixed length
            End If

            StatusBar_Main.Text = String.Format("Transferring {0} bytes...", Reader.Length)
            StatusBar_Main.Refresh()
            ergeb = Reader.Reader_ReadBytes()

            If (ergeb = 0) Then
                MessageBeep(MessageBeepType.Ok)
                ' one read per click: the next tick stops the timer
                cancelread = True

                ' the text ends at the first 0 byte; Read_Array(0) is the length byte
                i = 0
                Strg = ""
                While ((i < Reader.Length) AndAlso (Reader.Read_Array(i + 1) <> 0))
                    Strg += Chr(Reader.Read_Array(i + 1))
                    i = i + 1
                End While

                Me.Edit_TextDemo.Text = Strg
                Me.panel_ReadWrite.BackColor = Me.tabPage_TextDemo.BackColor
                Me.Refresh()
            Else
                Me.panel_ReadWrite.BackColor = Color.Red
            End If
        Else
            Me.panel_ReadWrite.BackColor = Color.Red
        End If
    End Sub

    Private Sub Timer_WriteText_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_WriteText.Tick
        If (Me.progressBar.Value = Me.progressBar.Maximum) Then
            Me.progressBar.Value = Me.progressBar.Minimum
        End If
        Me.progressBar.Value += 1
        Me.Refresh()

        If (cancelread = True) Then
            Me.progressBar.Value = 0
            Timer_WriteText.Enabled = False
            Return
        End If

        ergeb = Reader.Reader_Identify()

        If (ergeb = 0) Then
            Me.panel_ReadWrite.BackColor = Color.LightGreen
            Me.Refresh()

            Reader.From = 0
            If (Reader.InterfaceType <> InterfaceTypes.Interface_868MHz) Then
                Reader.Length = Me.Edit_TextDemo.MaxLength
                If (Reader.Length > Reader.TagMaxLength) Then
                    Reader.Length = Reader.TagMaxLength
                End If
            Else
                Reader.Length = 16 ' DF Write Block with fixed length
            End If

            StatusBar_Main.Text = String.Format("Transferring {0} bytes...", Reader.Length)
            StatusBar_Main.Refresh()
            ergeb = Reader.Reader_WriteBytes()

            If (ergeb = 0) Then
                MessageBeep(MessageBeepType.Ok)
                ' one write per click
                cancelread = True
                Me.panel_ReadWrite.BackColor = Me.tabPage_TextDemo.BackColor
            Else
                Me.panel_ReadWrite.BackColor = Color.Red
            End If
        Else
            Me.panel_ReadWrite.BackColor = Color.Red
        End If
    End Sub

#End Region

#Region "Transponder tab - Read and Write"

    Private Sub button_Read_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Read.Click
        ' transfers above 128 bytes are refused
        If Me.numeric_Bytes.Value > 128 Then
            MessageBox.Show("Error: Number of bytes > 128", "Information")
            Exit Sub
        End If
        Me.panel_RW.BackColor = Color.Red
        Me.Edit_RW.Text = ""
        cancelread = False
        Timer_Read.Enabled = True
    End Sub

    Private Sub button_Write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Write.Click
        If Me.numeric_Bytes.Value > 128 Then
            MessageBox.Show("Error: Number of bytes > 128", "Information")
            MessageBeep(MessageBeepType.ErrorBeep)
            Exit Sub
        End If
        Me.panel_RW.BackColor = Color.Red
        cancelread = False

        ' clear the write buffer first
        For CntIdx = 0 To (Me.Edit_RW.MaxLength - 1)
            Reader.Write_Array(CntIdx) = 0
        Next

        ' one hex byte per word ("AA BB" or "AA-BB"); a bad word stops with a message
        Dim Words() As String = Me.Edit_RW.Text.Split(" "c, "-"c)
        Dim f As Integer = 0
        For Each w As String In Words
            If Not w.Equals("") Then
                Try
                    Reader.Write_Array(f) = Convert.ToByte(w, 16)
                Catch ex As Exception
                    Timer_Write.Enabled = False
                    MessageBox.Show("Error converting hex data. Please check!", "Information")
                    Exit Sub
                End Try
                f += 1
            End If
        Next
        Timer_Write.Enabled = True
    End Sub

    Private Sub button_CancelRW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_CancelRW.Click
        ' cancel read/write
        cancelread = True
        Me.Edit_RW.Text = ""
        Me.panel_RW.BackColor = Me.tabPage_ReadWrite.BackColor
    End Sub

    Private Sub Timer_Read_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Read.Tick
        If Me.progressBar.Value = Me.progressBar.Maximum Then
            Me.progressBar.Value = Me.progressBar.Minimum
        End If
        Me.progressBar.Value += 1
        Me.Refresh()

        If cancelread Then
            Me.progressBar.Value = 0
            Timer_Read.Enabled = False
            Exit Sub
        End If

        ' retried every tick until a tag answers or cancel
        ergeb = Reader.Reader_Identify()

        If ergeb = 0 Then
            Me.panel_RW.BackColor = Color.LightGreen
            Me.Refresh()

            Reader.From = 0
            StatusBar_Main.Text = String.Format("Transferring {0} bytes...", Me.numeric_Bytes.Value)
            StatusBar_Main.Refresh()

            ergeb = Reader.Reader_ReadData(CByte(Me.numeric_Block.Value), CInt(Me.numeric_Addr.Value), CByte(Me.numeric_Bytes.Value))

            If ergeb = 0 Then
                MessageBeep(MessageBeepType.Ok)
                ' one read per click
                cancelread = True
                ' the data starts at Read_Array(1)
                i = 0
                Dim res As Byte() = New Byte(CInt(Me.numeric_Bytes.Value) - 1) {}
                While i < CInt(Me.numeric_Bytes.Value)
                    res(i) = Reader.Read_Array(i + 1)
                    i += 1
                End While

                ' "AA-BB-.." text, accepted again by button_Write
                Me.Edit_RW.Text = BitConverter.ToString(res)
                Me.panel_RW.BackColor = Me.tabPage_ReadWrite.BackColor
                Me.Refresh()
            Else
                cancelread = True
                Me.panel_RW.BackColor = Color.Red
                MessageBox.Show("Error reading", "Information")
                Exit Sub
            End If
        Else
            Me.panel_RW.BackColor = Color.Red
        End If
    End Sub

    Private Sub Timer_Write_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Write.Tick
        If Me.progressBar.Value = Me.progressBar.Maximum Then
            Me.progressBar.Value = Me.progressBar.Minimum
        End If
        Me.progressBar.Value += 1
        Me.Refresh()

        If cancelread Then
            Me.progressBar.Value = 0
            Timer_Write.Enabled = False
            Exit Sub
        End If

        ergeb = Reader.Reader_Identify()

        If ergeb = 0 Then
            Me.panel_RW.BackColor = Color.LightGreen
            Me.Refresh()

            Reader.From = 0
            Reader.Length = Me.Edit_TextDemo.MaxLength
            If Reader.Length > Reader.TagMaxLength Then
                Reader.Length = Reader.TagMaxLength
            End If

            StatusBar_Main.Text = String.Format("Transferring {0} bytes...", Me.numeric_Bytes.Value)
            StatusBar_Main.Refresh()

            ergeb = Reader.Reader_WriteData(CByte(Me.numeric_Block.Value), CInt(Me.numeric_Addr.Value), CByte(Me.numeric_Bytes.Value))

            If ergeb = 0 Then
                MessageBeep(MessageBeepType.Ok)
                ' one write per click
                cancelread = True
                Me.panel_RW.BackColor = Me.tabPage_ReadWrite.BackColor
            Else
                cancelread = True
                Me.panel_RW.BackColor = Color.Red
                MessageBox.Show("Error writing", "Information")
                Exit Sub
            End If
        Else
            Me.panel_RW.BackColor = Color.Red
        End If
    End Sub

#End Region

#Region "ISO18000-6c - AFI"

    Private Sub button_setAFI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_setAFI.Click
        ' textBox_AFI holds one hex byte; other text is refused with a message
        Try
            Reader.Reader_SetAFI(Convert.ToByte(Me.textBox_AFI.Text, 16))
        Catch ex As Exception
            MessageBox.Show("Error converting hex data. Please check!")
            Exit Sub
        End Try
        ' the AFI filter can be used once an AFI is set
        If Me.checkBox_FilterAFI.Enabled = False Then
            Me.checkBox_FilterAFI.Enabled = True
        End If
    End Sub

    Private Sub button_getAFI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_getAFI.Click
        Dim myAFI As Byte = 0

        If Reader.Reader_GetAFI(myAFI) = 0 Then
            Me.textBox_AFI.Text = String.Format("{0:X2}", myAFI)
        Else
            MessageBox.Show("No AFI set")
            If Me.checkBox_FilterAFI.Enabled = True Then
                Me.checkBox_FilterAFI.Enabled = False
            End If
        End If
    End Sub

#End Region

#Region "ISO18000-6c - Inventory"

    Private Sub button_ReadUIIs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_ReadUIIs.Click
        ' new inventory: clear selection, list, uidlist and counters
        ShowSelectedEPC("No EPC selected so far...", -1)
        Me.listBox_UIIs.Items.Clear()
        uidlist.Clear()
        counterspointer = 0
        For CntIdx = 0 To (counters.Length - 1)
            counters(CntIdx) = 0
        Next

        cancelread = False
        Timer_ScanUIIs.Enabled = True
    End Sub

    Private Sub button_ReadUIIsRSSIs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_ReadUIIsRSSIs.Click
        ' as button_ReadUIIs, but the inventory also reports the RSSI
        ShowSelectedEPC("No EPC selected so far...", -1)
        Me.listBox_UIIs.Items.Clear()
        uidlist.Clear()
        counterspointer = 0
        For CntIdx = 0 To (counters.Length - 1)
            counters(CntIdx) = 0
        Next

        cancelread = False
        Timer_ScanUIIs_RSSIs.Enabled = True
    End Sub

    Private Sub button_CancelUIIs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_CancelUIIs.Click
        ' stops either inventory timer on its next tick
        cancelread = True
    End Sub

    Private Sub Timer_ScanUIIs_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_ScanUIIs.Tick
        Call Me.ScanUIIs(Timer_ScanUIIs, False)
    End Sub

    Private Sub Timer_ScanUIIs_RSSIs_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_ScanUIIs_RSSIs.Tick
        Call Me.ScanUIIs(Timer_ScanUIIs_RSSIs, True)
    End Sub

    ''' <summary>
    ''' One inventory round per tick until cancelread is set. uidlist, counters and the list box
    ''' rows share one index. With RSSI each entry ends in " //// rssi": uidlist keeps only the
    ''' UII in front of it, so counting, matching and the selected EPC ignore the changing RSSI,
    ''' while the row shows the whole entry.
    ''' </summary>
    Private Sub ScanUIIs(ByVal scanTimer As System.Windows.Forms.Timer, ByVal withRssi As Boolean)
        If Me.progressBar.Value = Me.progressBar.Maximum Then
            Me.progressBar.Value = Me.progressBar.Minimum
        End If
        Me.progressBar.Value += 1
        Me.Refresh()

        If cancelread Then
            Me.progressBar.Value = 0
            Reader.Reader_Enable_PC_EPC(False)
            scanTimer.Enabled = False
            Exit Sub
        End If

        ' Inventory
        Reader.Reader_Enable_PC_EPC(True)
        Dim uiis As String() = New String(10) {}
        If withRssi Then
            ergeb = Reader.Reader_Iso18000_Identify_Rssi(uiis)
        Else
            ergeb = Reader.Reader_Iso18000_Identify(uiis)
        End If

        If ergeb = 0 Then
            For Each UID_String As String In uiis
                ' the UII without the RSSI suffix
                Dim UII As String = UID_String
                If withRssi AndAlso UID_String.IndexOf(" //// ") <> -1 Then
                    UII = UID_String.Substring(0, UID_String.IndexOf(" //// "))
                End If

                Dim X As Integer = uidlist.IndexOf(UII)
                If X <> -1 Then
                    ' seen again: raise its count and move it to the end of both lists
                    counters(X) += 1
                    Dim newVal As String = UID_String.TrimEnd("\"c) & " (" & counters(X) & ") "
                    Me.listBox_UIIs.Items.RemoveAt(X)
                    Me.listBox_UIIs.Items.Add(newVal)
                    uidlist.RemoveAt(X)
                    uidlist.Add(UII)

                    ' shift the counts after X down, then put this tag's count in the last used slot
                    Dim count As Integer = counters(X)
                    For CntIdx = X To (counters.Length - 2)
                        counters(CntIdx) = counters(CntIdx + 1)
                    Next
                    counters(counters.Length - 2) = 0
                    counters(counterspointer - 1) = count
                    MessageBeep(MessageBeepType.Ok)
                    ' the rest of the round is handled too
                    Continue For
                End If

                ' new tag
                Me.listBox_UIIs.Items.Add(UID_String)
                uidlist.Add(UII)
                counterspointer += 1

                ' grow counters and uidlist once every slot of counters is taken
                If counterspointer > counters.Length - 1 Then
                    Dim oldcounters As Integer() = New Integer(counters.Length - 1) {}
                    Dim olduidlist As New List(Of String)(counters.Length)
                    For j As Integer = 0 To counters.Length - 1
                        oldcounters(j) = counters(j)
                        olduidlist.Add(uidlist(j))
                    Next
                    counters = New Integer(oldcounters.Length + 100) {}
                    uidlist = New List(Of String)(oldcounters.Length + 100)
                    For j As Integer = 0 To oldcounters.Length - 1
                        counters(j) = oldcounters(j)
                        uidlist.Add(olduidlist(j))
                    Next
                End If
                OLD_UIDText += UID_String & "\n"

                ' select the newest entry
                Me.listBox_UIIs.SelectedIndex = Me.listBox_UIIs.Items.Count - 1
                MessageBeep(MessageBeepType.Ok)
            Next
        End If
    End Sub

    Private Sub listBox_UIIs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listBox_UIIs.SelectedIndexChanged
        Dim sel As Integer = Me.listBox_UIIs.SelectedIndex
        ' the EPC comes from uidlist, so the count (and RSSI) suffix never reaches the labels
        If sel >= 0 And sel < Me.listBox_UIIs.Items.Count And uidlist.Count > 0 Then
            Dim selstring As String = uidlist(sel)
            ' keep the text between "<" and ">" without spaces and dashes: plain hex
            If selstring.IndexOf("<") <> -1 Then
                selstring = selstring.Remove(0, selstring.IndexOf("<") + 1)
            End If
            If selstring.IndexOf(">") <> -1 Then
                selstring = selstring.Remove(selstring.IndexOf(">"), 1)
            End If
            While selstring.IndexOf(" ") <> -1
                selstring = selstring.Remove(selstring.IndexOf(" "), 1)
            End While
            While selstring.IndexOf("-") <> -1
                selstring = selstring.Remove(selstring.IndexOf("-"), 1)
            End While
            ShowSelectedEPC(selstring, 0)
        Else
            ShowSelectedEPC("No EPC selected so far...", -1)
        End If
    End Sub

    ''' <summary>
    ''' The selected EPC is shown on the read/write tab and on the EPC tab alike. Tag 0 means an
    ''' EPC is selected, -1 none.
    ''' </summary>
    Private Sub ShowSelectedEPC(ByVal epcText As String, ByVal epcTag As Integer)
        Me.label_selectedEPC.Text = epcText
        Me.label_selectedEPC.Tag = epcTag
        Me.label_selectedEPC2.Text = epcText
        Me.label_selectedEPC2.Tag = epcTag
    End Sub

#End Region

#Region "ISO18000-6c - Read/Write"

    Private Sub ISO18000_6c_ResultOutput(ByVal _result As Integer, ByVal _data As String)
        Select Case (_result)
            Case 0
                Me.textBox_ISO18000RW_Result.BackColor = Color.Green
                If (_data <> "") Then
                    'Read successfull
                    Me.textBox_ISO18000RW_Result.Text = String.Format("Result 0x{0:x}, '{1}' read...", _result, _data)
                Else
                    'Write successfull
                    Me.textBox_ISO18000RW_Result.Text = String.Format("Result 0x{0:x} reading/writing...", _result)
                End If
            Case Else
                Me.textBox_ISO18000RW_Result.BackColor = Color.Red
                Me.textBox_ISO18000RW_Result.Text = String.Format("Error 0x{0:x} reading/writing...", _result)
        End Select
    End Sub

    ''' <summary>
    ''' Hex text to bytes. Text that does not convert is refused with a message and False.
    ''' </summary>
    Private Function HexToBytes(ByVal hexText As String, ByRef bytes As Byte()) As Boolean
        Try
            bytes = microsensys.DevTools.Converter.HEXString.ToByteArray(hexText)
        Catch ex As Exception
            MessageBox.Show("Error converting hex data. Please check!")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The EPC selected in the inventory list, or Nothing when none is selected (any tag). A
    ''' selection that does not convert is cleared and False returned: the command is not sent.
    ''' </summary>
    Private Function SelectedEPC(ByRef epc As Byte()) As Boolean
        epc = Nothing
        If Convert.ToInt16(Me.label_selectedEPC.Tag) <> -1 Then
            Try
                epc = microsensys.DevTools.Converter.HEXString.ToByteArray(Me.label_selectedEPC.Text)
            Catch ex As Exception
                ShowSelectedEPC("No EPC selected so far...", -1)
                Return False
            End Try
        End If
        Return True
    End Function

    Private Sub button_iso18000_write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_iso18000_write.Click
        Call Me.ISO18000_Write(False)
    End Sub

    Private Sub button_iso18000_write_secure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_iso18000_write_secure.Click
        Call Me.ISO18000_Write(True)
    End Sub

    Private Sub button_iso18000_read_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_iso18000_read.Click
        Call Me.ISO18000_Read(False)
    End Sub

    Private Sub button_iso18000_read_secure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_iso18000_read_secure.Click
        Call Me.ISO18000_Read(True)
    End Sub

    ''' <summary>
    ''' Writes count words from textBox_HexData to the selected EPC (or any tag); secure with the
    ''' access password from TextBox_AccessPassword.
    ''' </summary>
    Private Sub ISO18000_Write(ByVal secure As Boolean)
        Dim hex_array_words As Byte() = Nothing
        If Not HexToBytes(Me.textBox_HexData.Text, hex_array_words) Then Exit Sub

        ' the data must supply at least count bytes
        If hex_array_words.GetLength(0) < Me.numericUpDown_count.Value Then
            MessageBox.Show("Error in data length. Please check!")
            Exit Sub
        End If

        Dim password As Byte() = Nothing
        If secure AndAlso Not HexToBytes(Me.TextBox_AccessPassword.Text, password) Then Exit Sub

        Dim epc As Byte() = Nothing
        If Not SelectedEPC(epc) Then Exit Sub

        If secure Then
            ergeb = Reader.ISO18000_WriteWords_Secure(epc, hex_array_words, Convert.ToUInt16(Me.numericUpDown_page.Value), Convert.ToUInt16(Me.numericUpDown_address.Value), Convert.ToUInt16(Me.numericUpDown_count.Value), password)
        Else
            ergeb = Reader.ISO18000_WriteWords(epc, hex_array_words, Convert.ToUInt16(Me.numericUpDown_page.Value), Convert.ToUInt16(Me.numericUpDown_address.Value), Convert.ToUInt16(Me.numericUpDown_count.Value))
        End If
        ISO18000_6c_ResultOutput(ergeb, "")
    End Sub

    ''' <summary>
    ''' Reads count words from the selected EPC (or any tag); secure with the access password from
    ''' TextBox_AccessPassword.
    ''' </summary>
    Private Sub ISO18000_Read(ByVal secure As Boolean)
        Dim password As Byte() = Nothing
        If secure AndAlso Not HexToBytes(Me.TextBox_AccessPassword.Text, password) Then Exit Sub

        ' count + 2 bytes
        Dim hex_array_words As Byte() = New Byte(Convert.ToInt16(Me.numericUpDown_count.Value + 1)) {}
        Dim epc As Byte() = Nothing
        If Not SelectedEPC(epc) Then Exit Sub

        If secure Then
            ergeb = Reader.ISO18000_ReadWords_Secure(epc, hex_array_words, Convert.ToUInt16(Me.numericUpDown_page.Value), Convert.ToUInt16(Me.numericUpDown_address.Value), Convert.ToUInt16(Me.numericUpDown_count.Value), password)
        Else
            ergeb = Reader.ISO18000_ReadWords(epc, hex_array_words, Convert.ToUInt16(Me.numericUpDown_page.Value), Convert.ToUInt16(Me.numericUpDown_address.Value), Convert.ToUInt16(Me.numericUpDown_count.Value))
        End If

        Strg = String.Empty
        If ergeb = 0 Then
            ' hex text without its first two characters
            Strg = microsensys.DevTools.Converter.HEXString.FromByteArray(hex_array_words)
            Strg = Strg.Remove(0, 2)
        End If
        ISO18000_6c_ResultOutput(ergeb, Strg)
    End Sub

    'ISO18000-6 C GEN II
    Private Sub Button_iso18000_6_c_read_epc_gen2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_iso18000_6_c_read_epc_gen2.Click
        ShowSelectedEPC("No EPC selected so far...", -1)
        ' go to the inventory tab and start a new inventory
        Me.tabControl_Main.SelectedTab = Me.tabPage_IsoUHF
        button_ReadUIIs_Click(sender, e)
    End Sub

#End Region

#Region "ISO18000-6c - EPC write and lock"

    Private Sub ISO18000Epc_ResultOutput(ByVal _result As Integer, ByVal _action As String)
        Select Case (_result)
            Case 0
                Me.TextBox_ISO18000Epc_Result.BackColor = Color.Green
                Me.TextBox_ISO18000Epc_Result.Text = String.Format("Result 0x{0:x} {1}...", _result, _action)
            Case Else
                Me.TextBox_ISO18000Epc_Result.BackColor = Color.Red
                Me.TextBox_ISO18000Epc_Result.Text = String.Format("Error 0x{0:x} {1}...", _result, _action)
        End Select
    End Sub

    Private Sub button_iso18000_6_c_write_epc_gen2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_iso18000_6_c_write_epc_gen2.Click
        ' new PC, new EPC and access password, all hex
        Dim new_pc As Byte() = Nothing
        Dim new_epc As Byte() = Nothing
        Dim password As Byte() = Nothing
        If Not HexToBytes(Me.TextBox_PcBytes.Text, new_pc) Then Exit Sub
        If Not HexToBytes(Me.textBox_EpcBytes.Text, new_epc) Then Exit Sub
        If Not HexToBytes(Me.TextBox_AccessPwdEpcWrite.Text, password) Then Exit Sub

        ' the tag to rewrite: the selected EPC, or any tag
        Dim old_epc As Byte() = Nothing
        If Not SelectedEPC(old_epc) Then Exit Sub

        ergeb = Reader.ISO18000_WriteEPC(old_epc, new_pc, new_epc, password)
        ISO18000Epc_ResultOutput(ergeb, "writing EPC")
    End Sub

    Private Sub button_iso18000_6_c_lock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_iso18000_6_c_lock.Click
        Call Me.ISO18000_Lock(False)
    End Sub

    Private Sub button_iso18000_6_c_lock_secure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_iso18000_6_c_lock_secure.Click
        Call Me.ISO18000_Lock(True)
    End Sub

    ''' <summary>
    ''' Locks the selected EPC (or any tag) with the hex payload from textBox_LockPayload; secure
    ''' with the access password from TextBox_AccessPwdEpcWrite.
    ''' </summary>
    Private Sub ISO18000_Lock(ByVal secure As Boolean)
        Dim payload As UInt32
        Try
            payload = Convert.ToUInt32(Me.textBox_LockPayload.Text, 16)
        Catch ex As Exception
            MessageBox.Show("Error converting hex data. Please check!")
            Exit Sub
        End Try

        Dim password As Byte() = Nothing
        If secure AndAlso Not HexToBytes(Me.TextBox_AccessPwdEpcWrite.Text, password) Then Exit Sub

        Dim epc As Byte() = Nothing
        If Not SelectedEPC(epc) Then Exit Sub

        If secure Then
            ergeb = Reader.ISO18000_lock_secure(epc, payload, password)
        Else
            ergeb = Reader.ISO18000_lock(epc, payload)
        End If
        ISO18000Epc_ResultOutput(ergeb, "locking")
    End Sub

#End Region

End Class
End Namespace
