' Drives the main form's transponder controls: driver settings, a byte read/write tab, an ISO
' 18000-6C inventory list, AFI handling and ISO 18000 word read/write. Button handlers only check
' input, reset state and enable a timer. Each timer tick then calls Reader_Identify until a tag
' answers, does one transfer and sets cancelread, so the next tick stops the timer. The shared
' cancelread flag stops all three timers, so a start handler clears it first and the cancel
' buttons set it. The inventory keeps listBox_UIIs and uidlist in the same order, and a selected
' entry fills label_selectedEPC, whose Tag of -1 means no EPC for the ISO 18000 word calls.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form


#Region """PInvoke...."

    ''' <summary>
    ''' Sound kinds passed to MessageBeep: Ok marks a finished transfer or a found tag, ErrorBeep a
    ''' refused write length.
    ''' </summary>
    Public Enum MessageBeepType
        DefaultBeep = -1
        Ok = &H0
        ErrorBeep = &H10
        Question = &H20
        Warning = &H30
        Information = &H40
    End Enum

#End Region




    Private Sub checkBox_LegicFS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles checkBox_LegicFS.CheckedChanged
        If checkBox_LegicFS.Checked = True Then
            ' Only the LEGIC FS bit of the mask is toggled here; Driver_SetParameters sends the
            ' changed mask to the driver.
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.LEGIC_FS_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not DRVSysMask.LEGIC_FS_En
        End If
        Reader.Driver_SetParameters()
    End Sub


    Private Sub numericUpDown_Timeout_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numericUpDown_Timeout.ValueChanged
        ' Convert.ToInt32 rounds the decimal spinner value, and every step of the spinner sends a
        ' new timeout to the driver at once.
        Reader.DriverTimeOut = Convert.ToInt32(numericUpDown_Timeout.Value)
        Reader.Driver_SetParameters()
    End Sub


#Region """ Transponder-Tab """

    ''' <summary>
    ''' Only checks the count and starts Timer_Read; the actual read happens in its ticks.
    ''' </summary>
    Private Sub button_Read_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_Read.Click

        ' Counts above 128 are refused before any timer starts, so the CByte conversion in
        ' Timer_Read_Tick only sees values up to 128.
        If numeric_Bytes.Value > 128 Then
            MessageBox.Show("Error: Number of bytes > 128", "Information")
            Exit Sub
        End If
        panel_RW.BackColor = Color.Red
        Edit_RW.Text = ""
        ' cancelread must be cleared before the timer is enabled, or the first tick would stop it
        ' at once.
        cancelread = False
        Timer_Read.Enabled = True


    End Sub



    Private Sub button_Write_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_Write.Click

        If numeric_Bytes.Value > 128 Then
            MessageBox.Show("Error: Number of bytes > 128", "Information")
            MessageBeep(MessageBeepType.ErrorBeep)
            Exit Sub
        End If
        panel_RW.BackColor = Color.Red
        cancelread = False


        ' Zeroing the buffer first means bytes left from an earlier, longer write are not sent
        ' again when numeric_Bytes asks for more bytes than were typed.
        For i As Integer = 0 To Edit_RW.MaxLength - 1
            Reader.Write_Array(i) = 0
        Next


        ' Doubled separators give empty words, which the If below skips: "0A-1B  2C" yields bytes
        ' 0x0A, 0x1B and 0x2C at indices 0 to 2.
        Dim Words() As String = Edit_RW.Text.Split(" "c, "-"c)
        Dim f As Integer = 0
        For Each w As String In Words
            If w.Equals("") Then

            Else
                ' Each word must be a hex byte; the first one that fails to parse stops the write
                ' with a message.
                Try
                    Reader.Write_Array(f) = Convert.ToByte(w, 16)
                Catch ex As Exception
                    ' The write timer is stopped so no tick runs with a partly filled Write_Array.
                    Timer_Write.Enabled = False
                    MessageBox.Show("Error converting hex data. Please check!", "Information")
                    Exit Sub
                End Try

                f += 1
            End If
        Next
        Timer_Write.Enabled = True

    End Sub


    ''' <summary>
    ''' The running timer notices the flag on its next tick and disables itself; the text and panel
    ''' colour reset right away.
    ''' </summary>
    Private Sub button_CancelRW_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_CancelRW.Click

        cancelread = True
        Edit_RW.Text = ""
        panel_RW.BackColor = tabPage_ReadWrite.BackColor
    End Sub


    Private Sub Timer_Read_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_Read.Tick

        ' The bar wraps to Minimum when full, so it keeps cycling while the reader waits for a
        ' tag.
        If progressBar.Value = progressBar.Maximum Then
            progressBar.Value = progressBar.Minimum
        End If
        progressBar.Value += 1

        ' Repaints before the blocking reader calls so the bar and panel colour show.
        Refresh()
        If cancelread Then
            progressBar.Value = 0
            Timer_Read.Enabled = False
            Exit Sub
        End If

        ' A result of 0 means a tag answered; otherwise the panel stays red and the next tick
        ' tries again.
        ergeb = Reader.Reader_Identify()


        If ergeb = 0 Then
            panel_RW.BackColor = Color.LightGreen
            Refresh()

            Reader.From = 0

            StatusBar_Main.Text = String.Format("Transferring {0} bytes...", numeric_Bytes.Value)
            StatusBar_Main.Refresh()

            ergeb = Reader.Reader_ReadData(CByte(numeric_Block.Value), CInt(numeric_Addr.Value), CByte(numeric_Bytes.Value))

            If ergeb = 0 Then
                MessageBeep(MessageBeepType.Ok)
                ' Setting the flag after a successful read makes the next tick stop the timer, so
                ' each click reads once.
                cancelread = True
                i = 0
                Dim res As Byte() = New Byte(CInt(numeric_Bytes.Value) - 1) {}
                While i < CInt(numeric_Bytes.Value)
                    ' Read data starts at index 1 of Read_Array, so with 4 bytes res receives
                    ' Read_Array(1) to Read_Array(4).
                    res(i) = Reader.Read_Array(i + 1)
                    i += 1
                End While

                ' BitConverter gives dash-separated hex such as "0A-1B-2C", the same form
                ' button_Write_Click splits on.
                Edit_RW.Text = BitConverter.ToString(res)
                panel_RW.BackColor = tabPage_ReadWrite.BackColor
                Refresh()

            Else
                ' On failure the timer is not disabled here; the flag stops it on the next tick,
                ' after this message box is closed.
                cancelread = True
                panel_RW.BackColor = Color.Red
                MessageBox.Show("Error reading", "Information")
                Exit Sub
            End If
        Else
            panel_RW.BackColor = Color.Red
        End If
    End Sub


    ''' <summary>
    ''' Works like Timer_Read_Tick but sends the bytes already parsed into Write_Array.
    ''' </summary>
    Private Sub Timer_Write_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_Write.Tick

        If progressBar.Value = progressBar.Maximum Then
            progressBar.Value = progressBar.Minimum
        End If
        progressBar.Value += 1

        Refresh()
        If cancelread Then
            progressBar.Value = 0
            Timer_Write.Enabled = False
            Exit Sub
        End If

        ergeb = Reader.Reader_Identify()


        If ergeb = 0 Then
            panel_RW.BackColor = Color.LightGreen
            Refresh()

            Reader.From = 0

            ' The length is capped at TagMaxLength; with a MaxLength of 256 and a TagMaxLength of
            ' 128 it becomes 128.
            Reader.Length = Edit_TextDemo.MaxLength
            If Reader.Length > Reader.TagMaxLength Then
                Reader.Length = Reader.TagMaxLength
            End If

            StatusBar_Main.Text = String.Format("Transferring {0} bytes...", numeric_Bytes.Value)
            StatusBar_Main.Refresh()

            ' The count comes from numeric_Bytes, not from the number of typed words, so missing
            ' bytes go out as the zeros written in button_Write_Click.
            ergeb = Reader.Reader_WriteData(CByte(numeric_Block.Value), CInt(numeric_Addr.Value), CByte(numeric_Bytes.Value))

            If ergeb = 0 Then
                MessageBeep(MessageBeepType.Ok)
                cancelread = True
                panel_RW.BackColor = tabPage_ReadWrite.BackColor

            Else
                cancelread = True
                panel_RW.BackColor = Color.Red
                MessageBox.Show("Error writing", "Information")
                Exit Sub
            End If
        Else
            panel_RW.BackColor = Color.Red
        End If
    End Sub

#End Region


#Region """ Transponder list """


    Private Sub listBox_UIIs_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles listBox_UIIs.SelectedIndexChanged
        Dim sel As Integer
        sel = listBox_UIIs.SelectedIndex
        If sel >= 0 And sel < listBox_UIIs.Items.Count And uidlist.Count > 0 Then
            ' Reads uidlist rather than the list item, so the " (n) " count suffix shown in the
            ' list is not part of the EPC.
            Dim selstring As String = uidlist(sel)
            ' Strips up to and including the first "<", then the first ">", then all spaces and
            ' dashes: "<30 00-AB>" becomes "3000AB".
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
            label_selectedEPC.Text = selstring
            ' Tag 0 marks a usable EPC; the ISO 18000 handlers read the label text only when Tag
            ' is not -1.
            label_selectedEPC.Tag = 0
        Else
            label_selectedEPC.Text = "No EPC selected so far..."
            label_selectedEPC.Tag = -1
        End If
    End Sub

#End Region


#Region """ ISO18000-6c """

    Private Sub button_setAFI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_setAFI.Click
        ' textBox_AFI must hold a single hex byte (00 to FF); other text is refused with a message.
        Try
            Reader.Reader_SetAFI(Convert.ToByte(textBox_AFI.Text, 16))
        Catch ex As Exception
            MessageBox.Show("Error converting hex data. Please check!")
            Exit Sub
        End Try
        ' A successful set makes AFI filtering available; button_getAFI_Click disables it again
        ' when no AFI is reported.
        If checkBox_FilterAFI.Enabled = False Then
            checkBox_FilterAFI.Enabled = True
        End If
    End Sub

    Private Sub button_getAFI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_getAFI.Click

        Dim myAFI As Byte = 0

        If Reader.Reader_GetAFI(myAFI) = 0 Then
            ' A return of 0 counts as an AFI being present, shown as two hex digits, for example 7
            ' as "07".
            textBox_AFI.Text = String.Format("{0:X2}", myAFI)
        Else
            MessageBox.Show("No AFI set")
            If checkBox_FilterAFI.Enabled = True Then
                checkBox_FilterAFI.Enabled = False
            End If
        End If
    End Sub

    Private Sub checkBox_FilterAFI_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles checkBox_FilterAFI.CheckedChanged
        Reader.Reader_SetFilterAFI_Enabled(CType(sender, CheckBox).Checked)
    End Sub
#End Region


#Region """ Inventory """

    Private Sub button_ReadUIIs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_ReadUIIs.Click

        label_selectedEPC.Text = "No EPC selected so far..."
        label_selectedEPC.Tag = -1
        listBox_UIIs.Items.Clear()
        uidlist.Clear()
        counterspointer = 0

        ' counters keeps whatever length earlier scans grew it to and is only zeroed.
        For i As Integer = 0 To counters.Length - 1
            counters(i) = 0
        Next

        cancelread = False
        Timer_ScanUIIs.Enabled = True
    End Sub

    Private Sub button_CancelUIIs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_CancelUIIs.Click

        cancelread = True
    End Sub

    Private Sub Timer_ScanUIIs_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_ScanUIIs.Tick
        If progressBar.Value = progressBar.Maximum Then
            progressBar.Value = progressBar.Minimum
        End If
        progressBar.Value += 1

        Refresh()

        If cancelread Then
            progressBar.Value = 0
            ' PC/EPC output is switched on at every scanning tick and off only here when the scan
            ' stops.
            Reader.Reader_Enable_PC_EPC(False)
            Timer_ScanUIIs.Enabled = False
            Exit Sub
        End If

        'Inventory
        Reader.Reader_Enable_PC_EPC(True)

        ' New String(10) has 11 slots, and every slot is checked in the loop below.
        Dim uiis As String() = New String(10) {}
        ergeb = Reader.Reader_Iso18000_Identify(uiis)

        If ergeb = 0 Then
            Dim UID_String As String
            For Each UID_String In uiis
                ' X is the list position of a UII already seen in this scan.
                Dim X As Integer = uidlist.IndexOf(UID_String)
                If X <> -1 Then
                    counters(X) += 1
                    ' A repeated UII moves to the end of the list with its count, so the third
                    ' sighting of "ABC\" shows as "ABC (3) ".
                    Dim newVal As String = UID_String.TrimEnd("\"c) & " (" & counters(X) & ") "
                    listBox_UIIs.Items.RemoveAt(X)
                    listBox_UIIs.Items.Add(newVal)
                    uidlist.RemoveAt(X)
                    uidlist.Add(UID_String)
                    Dim count As Integer = counters(X)

                    ' counterspointer equals the number of distinct UIIs, so shifting counters
                    ' left from X and storing the count at counterspointer - 1 keeps each count
                    ' with its entry after the move to the end.
                    For i As Integer = X To counters.Length - 1 - 1
                        counters(i) = counters(i + 1)
                    Next
                    counters(counters.Length - 2) = 0
                    counters(counterspointer - 1) = count
                    MessageBeep(MessageBeepType.Ok)
                    ' The rest of uiis is handled in the same round.
                    Continue For
                End If
                ' A new UII is appended to both the list box and uidlist, keeping their positions
                ' equal.
                listBox_UIIs.Items.Add(UID_String)
                uidlist.Add(UID_String)

                counterspointer += 1
                ' When counterspointer reaches the end of counters, the array is rebuilt larger;
                ' for example, a length of 10 is copied into 10 slots and then into a new array of
                ' 111.
                If counterspointer > counters.Length - 1 Then
                    ' Old counts and UIIs are copied out before both collections are replaced,
                    ' then copied back in the same order.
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
                ' The VB literal "\n" adds a backslash and the letter n, not a line break.
                OLD_UIDText += UID_String & "\n"

                'Select
                listBox_UIIs.SelectedIndex = listBox_UIIs.Items.Count - 1
                MessageBeep(MessageBeepType.Ok)
            Next
        End If


    End Sub

#End Region


#Region """ ISO18000-6c Read/Write """

    ''' <summary>
    ''' Result 0 paints the box green and any other code red with its hex value: 18 shows "Error
    ''' 0x12 reading/writing...". An empty _data selects the write message.
    ''' </summary>
    Private Sub ISO18000_6c_ResultOutput(ByVal _result As Integer, ByVal _data As String)
        Select Case (_result)
            Case 0

                textBox_ISO18000RW_Result.BackColor = Color.Green
                If (_data <> "") Then
                    'Read successfull
                    textBox_ISO18000RW_Result.Text = String.Format("Result 0x{0:x}, '{1}' read...", _result, _data)
                Else
                    'Write successfull
                    textBox_ISO18000RW_Result.Text = String.Format("Result 0x{0:x} reading/writing...", _result)
                End If
            Case Else
                textBox_ISO18000RW_Result.BackColor = Color.Red
                textBox_ISO18000RW_Result.Text = String.Format("Error 0x{0:x} reading/writing...", _result)

        End Select
    End Sub

    Private Sub button_iso18000_write_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_iso18000_write.Click
        Dim hex_array_words As Byte() = Nothing


        Try
            hex_array_words = microsensys.DevTools.Converter.HEXString.ToByteArray(textBox_HexData.Text)
        Catch ex As Exception
            MessageBox.Show("Error converting hex data. Please check!")
            Exit Sub
        End Try

        ' The hex text must hold at least count bytes: a count of 4 with only 3 bytes is refused.
        If hex_array_words.GetLength(0) < numericUpDown_count.Value Then
            MessageBox.Show("Error in data length. Please check!")
            Exit Sub
        End If


        Dim epc As Byte() = Nothing
        ' With no EPC selected, epc stays Nothing and is passed to the reader as such.
        If Convert.ToInt16(label_selectedEPC.Tag) <> -1 Then
            Try
                epc = microsensys.DevTools.Converter.HEXString.ToByteArray(label_selectedEPC.Text)
            Catch ex As Exception
                ' A label that no longer parses as hex is reset to the unselected state, and
                ' nothing is written.
                label_selectedEPC.Text = "No EPC selected so far..."
                label_selectedEPC.Tag = -1
                Exit Sub
            End Try

        End If

        ergeb = Reader.ISO18000_WriteWords(epc, hex_array_words, Convert.ToUInt16(numericUpDown_page.Value), Convert.ToUInt16(numericUpDown_address.Value), Convert.ToUInt16(numericUpDown_count.Value))
        ISO18000_6c_ResultOutput(ergeb, "")
    End Sub

    Private Sub button_iso18000_read_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_iso18000_read.Click


        ' New Byte(n + 1) has n + 2 elements, so a count of 4 gives a 6-byte buffer.
        Dim hex_array_words As Byte() = New Byte(Convert.ToInt16(numericUpDown_count.Value + 1)) {}
        Dim epc As Byte() = Nothing
        If Convert.ToInt16(label_selectedEPC.Tag) <> -1 Then
            Try
                epc = microsensys.DevTools.Converter.HEXString.ToByteArray(label_selectedEPC.Text)
            Catch ex As Exception
                label_selectedEPC.Text = "No EPC selected so far..."
                label_selectedEPC.Tag = -1
                Exit Sub
            End Try
        End If

        ergeb = Reader.ISO18000_ReadWords(epc, hex_array_words, Convert.ToUInt16(numericUpDown_page.Value), Convert.ToUInt16(numericUpDown_address.Value), Convert.ToUInt16(numericUpDown_count.Value))


        Strg = String.Empty
        If ergeb = 0 Then
            Strg = microsensys.DevTools.Converter.HEXString.FromByteArray(hex_array_words)

            ' The first two characters of the hex string are dropped before display.
            Strg = Strg.Remove(0, 2)
        End If
        ISO18000_6c_ResultOutput(ergeb, Strg)
    End Sub

    'ISO18000-6 C GEN II
    Private Sub Button_iso18000_6_c_read_epc_gen2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_iso18000_6_c_read_epc_gen2.Click
        label_selectedEPC.Text = "No EPC selected so far..."
        label_selectedEPC.Tag = -1
        ' Switches to the tab three from the end and starts an inventory just as the inventory
        ' button would.
        tabControl_Main.SelectedIndex = tabControl_Main.TabCount - 3
        button_ReadUIIs_Click(sender, e)
    End Sub

#End Region
End Class
