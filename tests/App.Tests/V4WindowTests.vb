Imports SampleApp_iID_interface_prot.V4_VS2010
Imports SampleApp_iID_interface_prot.V4_VB2010

''' <summary>
''' What the V4 window does, driven as a user drives it against the stand-in reader.
''' </summary>
Public Class V4WindowTests
    Implements IDisposable

    ' A hex-EPC tag with access password 12345678 and an encoded-UII tag ("AB12", AFI A2) at
    ' 868 MHz, an ISO15693 tag at 13.56 MHz.
    Private Const Tags As String =
        "868 1 3000E2000011223344556677 32 12345678 -42.5" & vbLf &
        "868 1 31A2042C72 32" & vbLf &
        "1356 1 E004010012345678 64" & vbLf
    ''' <summary>
    ''' A single 868 MHz tag line without the password and RSSI fields that the first line of Tags
    ''' carries, so that only one tag can answer during the text demo.
    ''' </summary>
    Private Const OneTag As String = "868 1 3000E2000011223344556677 32" & vbLf
    ''' <summary>
    ''' The list box text of the hex EPC tag before any count suffix.
    ''' listBox_UIIs_SelectedIndexChanged keeps only what lies between "&lt;" and "&gt;" and drops
    ''' the dashes, so this entry turns into E2000011223344556677, the EPC the tests expect on the
    ''' labels.
    ''' </summary>
    Private Const HexEntry As String = "HEX <E2-00-00-11-22-33-44-55-66-77>"

    ''' <summary>
    ''' Every helper below reads the form through this field, and Dispose closes it after each test.
    ''' </summary>
    Private window As Form_Main

    ''' <summary>
    ''' UseTags runs before the form is created, because the tests read the status bar text that the
    ''' form shows as soon as it opens.
    ''' </summary>
    Private Function Start(Optional ByVal tagFile As String = Tags, Optional ByVal port As String = Nothing) As Form_Main
        UseTags(tagFile, port)
        window = New Form_Main()
        window.Show()
        Return window
    End Function

    ''' <summary>
    ''' The IsDisposed check is needed because a test that clicks Quit has already disposed the
    ''' window, and Close must not run on it again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If window IsNot Nothing AndAlso Not window.IsDisposed Then window.Close()
    End Sub

    Private Function Status() As String
        Return Ctl(Of StatusBar)(window, "StatusBar_Main").Text
    End Function

    Private Function Items() As String()
        Return Ctl(Of ListBox)(window, "listBox_UIIs").Items.Cast(Of Object)().Select(Function(item) item.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Menu items and check boxes are both accepted. A control of any other type makes DirectCast
    ''' throw.
    ''' </summary>
    Private Function Checked(ByVal name As String) As Boolean
        Dim found As Object = Ctl(Of Object)(window, name)
        If TypeOf found Is MenuItem Then Return DirectCast(found, MenuItem).Checked
        Return DirectCast(found, CheckBox).Checked
    End Function

    Private Sub SetText(ByVal name As String, ByVal text As String)
        Ctl(Of TextBox)(window, name).Text = text
    End Sub

    Private Function Text(ByVal name As String) As String
        Return Ctl(Of TextBox)(window, name).Text
    End Function

    ''' <summary>Takes an inventory on the scan tab and selects the hex EPC tag, as a user does.</summary>
    Private Sub SelectHexEpc()
        ' One scan tick lists both 868 MHz tags. The cancel click only sets cancelread, so a
        ' second tick is needed to stop the timer. Setting SelectedIndex to 0 then fires
        ' SelectedIndexChanged, which fills label_selectedEPC with the hex tag's EPC.
        ShowTab(window, "tabPage_IsoUHF")
        Click(window, "button_ReadUIIs")
        Tick(window, "Timer_ScanUIIs")
        Click(window, "button_CancelUIIs")
        Tick(window, "Timer_ScanUIIs")
        Ctl(Of ListBox)(window, "listBox_UIIs").SelectedIndex = 0
    End Sub

    <Fact>
    Public Sub Start_opens_the_reader_and_shows_the_settings_in_use()
        Start()
        ' With the default tag file, a reader answers on the default port, so the status reports
        ' its ID straight after start.
        Assert.Equal("READER ID 4711, driver ver 16.80 initialized.", Status())
        For Each name As String In {"menuItem_COM1", "menuItem_USB", "menuItem_868", "menuItem_protocolV4",
                                    "checkBox_ISO15693_Enable", "checkBox_LEGIC_Enable", "checkBox_ISO14443A_Enable"}
            Assert.True(Checked(name), name)
        Next
        For Each name As String In {"menuItem_COM2", "menuItem_Serial", "menuItem_1356", "checkBox_ISO14443B_Enable", "checkBox_LegicFS"}
            Assert.False(Checked(name), name)
        Next
        ' The timeout starts at 250, and the presence-check timer is already running after start.
        Assert.Equal(250D, Ctl(Of NumericUpDown)(window, "numericUpDown_Timeout").Value)
        Assert.True(Ctl(Of Timer)(window, "Timer_CheckReader").Enabled)
    End Sub

    <Fact>
    Public Sub Start_without_a_reader_on_the_port_says_so()
        ' No reader answers on COM5:, so start reports that no reader is connected instead of an
        ' ID.
        Start(port:="COM5:")
        Assert.Equal("No READER connected, driver ver 16.80 initialized.", Status())
    End Sub

    <Fact>
    Public Sub Presence_check_reports_the_reader_and_reopens_a_lost_port()
        Start()
        Tick(window, "Timer_CheckReader")
        Assert.Equal("READER ID 4711, driver ver 16.80 present.", Status())

        ' While IIDDRV30_PORT names COM2:, the presence check reports an invalid port. Clearing
        ' the variable lets the next tick re-initialise the port.
        Environment.SetEnvironmentVariable("IIDDRV30_PORT", "COM2:")
        Tick(window, "Timer_CheckReader")
        Assert.Equal("Port not valid!", Status())

        Environment.SetEnvironmentVariable("IIDDRV30_PORT", Nothing)
        Tick(window, "Timer_CheckReader")
        Assert.Equal("Port re-initialized!", Status())
    End Sub

    <Fact>
    Public Sub Program_menu_shows_the_about_box_and_quits()
        Start()
        Assert.Equal("MICROSENSYS iID3000 PRO .Net sample code (VB/VS.Net2010) V2016-Nov;",
                     CloseMessageBoxes(Sub() ClickMenu(window, "menuItem_About")))

        ' The Reader component is fetched before Quit, because the form is disposed afterwards.
        ' Quitting must also leave Port_Initialized at 0.
        Dim reader As RFIDClass = Ctl(Of RFIDClass)(window, "Reader")
        ClickMenu(window, "menuItem_Quit")
        Assert.True(window.IsDisposed)
        Assert.Equal(0, reader.Port_Initialized)
    End Sub

    <Fact>
    Public Sub Options_are_recorded_for_the_next_port_initialisation()
        Start()
        ClickMenu(window, "menuItem_Serial")
        ClickMenu(window, "menuItem_1356")
        ClickMenu(window, "menuItem_protocolCAEN")
        Assert.True(Checked("menuItem_Serial") And Checked("menuItem_1356") And Checked("menuItem_protocolCAEN"))
        Assert.False(Checked("menuItem_USB") Or Checked("menuItem_868") Or Checked("menuItem_protocolV4"))
        Dim reader As RFIDClass = Ctl(Of RFIDClass)(window, "Reader")
        Assert.Equal(0, CInt(reader.PortType))
        Assert.Equal(6, reader.ProtocolType)

        ' The 13.56 MHz tag answers once the port is opened again.
        ClickMenu(window, "menuItem_COM3")
        ' Only the 13.56 MHz ISO15693 tag is listed now, because the port was reopened after the
        ' 1356 option was chosen.
        Click(window, "button_ReadTag")
        Tick(window, "Timer_Scan")
        Assert.Equal({"E0 04 01 00 12 34 56 78"}, Ctl(Of ListBox)(window, "listBox_UID").Items.Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub Initialize_reader_reopens_on_the_chosen_COM_port()
        Start(port:="COM7:")
        ClickMenu(window, "menuItem_COM7")
        Assert.Equal("READER ID 4711, driver ver 16.80 initialized.", Status())
        Assert.True(Checked("menuItem_COM7"))
        Assert.False(Checked("menuItem_COM1"))

        ClickMenu(window, "menuItem_COM8")
        Assert.Equal("Port NOT initialized!", Status())
        Assert.False(Checked("menuItem_COM7") Or Checked("menuItem_COM8"))
        Assert.False(Ctl(Of Timer)(window, "Timer_CheckReader").Enabled)
    End Sub

    <Fact>
    Public Sub Read_identifier_lists_each_UID_with_its_count_until_cancel()
        Start()
        Click(window, "button_ReadTag")
        ' At the default 868 MHz only the two UHF tags appear. After four ticks each of them is
        ' listed once, with the count suffix " (1) ".
        Tick(window, "Timer_Scan", 4)
        Assert.Equal({"E2 00 00 11 22 33 44 55 66 77 (1) ", "04 2C 72 (1) "},
                     Ctl(Of ListBox)(window, "listBox_UID").Items.Cast(Of String)().ToArray())
        Click(window, "button_Cancel")
        Tick(window, "Timer_Scan")
        ' The cancel click alone does not stop the scan. The timer is switched off on the next
        ' tick.
        Assert.False(Ctl(Of Timer)(window, "Timer_Scan").Enabled)
        ' the presence check runs again after the scan
        Assert.True(Ctl(Of Timer)(window, "Timer_CheckReader").Enabled)
        Tick(window, "Timer_CheckReader")
        Assert.Equal("READER ID 4711, driver ver 16.80 present.", Status())
    End Sub

    <Fact>
    Public Sub Textdemo_writes_text_to_the_tag_and_reads_it_back()
        ' Only one tag is present, so the text that is written and read back belongs to a single
        ' transponder.
        Start(OneTag)
        ShowTab(window, "tabPage_TextDemo")
        SetText("Edit_TextDemo", "HELLO")
        Click(window, "button_WriteText")
        Tick(window, "Timer_WriteText", 3)
        Assert.False(Ctl(Of Timer)(window, "Timer_WriteText").Enabled)

        Click(window, "button_ReadText")
        ' A read click empties Edit_TextDemo before any tick, so the asserted text can only come
        ' from the tag.
        Assert.Equal("", Text("Edit_TextDemo"))
        Tick(window, "Timer_ReadText", 3)
        Assert.Equal("HELLO", Text("Edit_TextDemo"))

        Click(window, "button_ReadText")
        Click(window, "button_CancelText")
        Tick(window, "Timer_ReadText")
        Assert.False(Ctl(Of Timer)(window, "Timer_ReadText").Enabled)
    End Sub

    <Fact>
    Public Sub Hex_tab_writes_and_reads_a_block_and_refuses_more_than_128_bytes()
        ' This tag line differs from the first line of Tags only in its fourth field, 512 instead
        ' of 32.
        Start("868 1 3000E2000011223344556677 512" & vbLf)
        ShowTab(window, "tabPage_ReadWrite")
        Ctl(Of NumericUpDown)(window, "numeric_Block").Value = 3
        Ctl(Of NumericUpDown)(window, "numeric_Addr").Value = 300
        Ctl(Of NumericUpDown)(window, "numeric_Bytes").Value = 4
        SetText("Edit_RW", "DE AD BE EF")
        Click(window, "button_Write")
        ' Two ticks finish each transfer. The first tick writes and sets cancelread; the second
        ' sees cancelread and switches the timer off.
        Tick(window, "Timer_Write", 2)
        Click(window, "button_Read")
        Assert.Equal("", Text("Edit_RW"))
        Tick(window, "Timer_Read", 2)
        ' The read shows BitConverter's dash-separated form rather than the spaces that were
        ' typed.
        Assert.Equal("DE-AD-BE-EF", Text("Edit_RW"))
        ' A trailing separator leaves an empty word, which is skipped.
        SetText("Edit_RW", "CA FE ")
        ' Null here means no message box appeared, so the empty word left by the trailing space
        ' passes without error.
        Assert.Null(CloseMessageBoxes(Sub() Click(window, "button_Write")))
        Tick(window, "Timer_Write", 2)
        Click(window, "button_Read")
        Tick(window, "Timer_Read", 2)
        ' Write_Array is zeroed before it is filled, so the two bytes missing from "CA FE" go out
        ' as 00. They do not repeat BE EF from the earlier write.
        Assert.Equal("CA-FE-00-00", Text("Edit_RW"))
        Click(window, "button_CancelRW")
        Assert.Equal("", Text("Edit_RW"))

        ' A count of 129 is refused by both buttons before either timer is enabled.
        Ctl(Of NumericUpDown)(window, "numeric_Bytes").Value = 129
        Assert.Equal("Error: Number of bytes > 128;", CloseMessageBoxes(Sub() Click(window, "button_Read")))
        Assert.Equal("Error: Number of bytes > 128;", CloseMessageBoxes(Sub() Click(window, "button_Write")))
        Assert.False(Ctl(Of Timer)(window, "Timer_Read").Enabled Or Ctl(Of Timer)(window, "Timer_Write").Enabled)
    End Sub

    <Fact>
    Public Sub Read_UIIs_lists_UIIs_with_counts_and_selects_an_EPC_on_both_tabs()
        Start()
        ShowTab(window, "tabPage_IsoUHF")
        Click(window, "button_ReadUIIs")
        ' The first tick adds each UII with a count of 0 and no suffix. The second tick sees both
        ' again, raises each count to 1 and moves each row to the end. The rows go from [HEX,
        ' AB12] to [AB12, HEX (1)] and then to [HEX (1), AB12 (1)], which puts the hex tag first
        ' again.
        Tick(window, "Timer_ScanUIIs", 2)
        Assert.Equal({HexEntry & " (1) ", "AB12 (1) "}, Items())
        Click(window, "button_CancelUIIs")
        Tick(window, "Timer_ScanUIIs")
        Assert.False(Ctl(Of Timer)(window, "Timer_ScanUIIs").Enabled)

        Ctl(Of ListBox)(window, "listBox_UIIs").SelectedIndex = 0
        Assert.Equal("E2000011223344556677", Ctl(Of Label)(window, "label_selectedEPC").Text)
        ' The second label, on the EPC write tab, shows the same EPC after the one selection.
        Assert.Equal("E2000011223344556677", Ctl(Of Label)(window, "label_selectedEPC2").Text)
    End Sub

    <Fact>
    Public Sub Read_UIIs_with_RSSI_counts_by_UII_and_selects_its_EPC()
        Start()
        ShowTab(window, "tabPage_IsoUHF")
        Click(window, "button_ReadUIIsRSSIs")
        Tick(window, "Timer_ScanUIIs_RSSIs", 2)
        ' The AB12 line in Tags has no RSSI field, yet its row shows -50.0 after the " //// "
        ' separator.
        Assert.Equal({HexEntry & " //// -42.5 (1) ", "AB12 //// -50.0 (1) "}, Items())
        Click(window, "button_CancelUIIs")
        Tick(window, "Timer_ScanUIIs_RSSIs")
        Assert.False(Ctl(Of Timer)(window, "Timer_ScanUIIs_RSSIs").Enabled)

        Ctl(Of ListBox)(window, "listBox_UIIs").SelectedIndex = 0
        Assert.Equal("E2000011223344556677", Ctl(Of Label)(window, "label_selectedEPC").Text)
    End Sub

    <Fact>
    Public Sub AFI_is_set_and_read_back()
        Start()
        ShowTab(window, "tabPage_IsoUHF")
        ' Before any AFI is set, reading one fails. The expected value is the message text
        ' followed by a semicolon.
        Assert.Equal("No AFI set;", CloseMessageBoxes(Sub() Click(window, "button_getAFI")))
        ' An empty textBox_AFI fails the hex byte conversion, so nothing is sent to the reader.
        Assert.Equal("Error converting hex data. Please check!;", CloseMessageBoxes(Sub() Click(window, "button_setAFI")))
        SetText("textBox_AFI", "A2")
        Click(window, "button_setAFI")
        ' The box is cleared first, so the "A2" asserted below must come from reading the AFI
        ' back.
        SetText("textBox_AFI", "")
        Click(window, "button_getAFI")
        Assert.Equal("A2", Text("textBox_AFI"))
    End Sub

    <Fact>
    Public Sub ISO18000_tab_reads_and_writes_words_plain_and_secure()
        Start()
        SelectHexEpc()
        ShowTab(window, "tabPage_18000RW")
        Ctl(Of NumericUpDown)(window, "numericUpDown_page").Value = 3
        Ctl(Of NumericUpDown)(window, "numericUpDown_count").Value = 4
        ' The hex text gives exactly the four bytes that the count asks for, which passes the
        ' length check in the write handler.
        SetText("textBox_HexData", "11223344")
        Click(window, "button_iso18000_write")
        Assert.Equal("Result 0x0 reading/writing...", Text("textBox_ISO18000RW_Result"))
        Click(window, "button_iso18000_read")
        ' The read buffer holds count + 2 = 6 bytes. Removing the first two hex characters leaves
        ' ten: the four written bytes followed by 00.
        Assert.Equal("Result 0x0, '1122334400' read...", Text("textBox_ISO18000RW_Result"))

        ' Bank 0, bytes 4-7: the access password, read with it.
        Ctl(Of NumericUpDown)(window, "numericUpDown_page").Value = 0
        Ctl(Of NumericUpDown)(window, "numericUpDown_address").Value = 4
        SetText("TextBox_AccessPassword", "12345678")
        Click(window, "button_iso18000_read_secure")
        Assert.Equal("Result 0x0, '1234567800' read...", Text("textBox_ISO18000RW_Result"))

        SetText("TextBox_AccessPassword", "00000000")
        Click(window, "button_iso18000_read_secure")
        ' A wrong access password makes the secure read fail, and the error code is shown in hex.
        Assert.Equal("Error 0x4 reading/writing...", Text("textBox_ISO18000RW_Result"))

        ' "12ZZ" is not hex, so the secure write stops at the password conversion with a message.
        SetText("TextBox_AccessPassword", "12ZZ")
        Assert.Equal("Error converting hex data. Please check!;", CloseMessageBoxes(Sub() Click(window, "button_iso18000_write_secure")))

        ' The handler selects the tab at TabCount - 3, which is the inventory tab in this form. It
        ' then clears the EPC selection and starts a new scan.
        Click(window, "Button_iso18000_6_c_read_epc_gen2")
        Assert.Same(Ctl(Of TabPage)(window, "tabPage_IsoUHF"), Ctl(Of TabControl)(window, "tabControl_Main").SelectedTab)
        Assert.True(Ctl(Of Timer)(window, "Timer_ScanUIIs").Enabled)
    End Sub

    <Fact>
    Public Sub EPC_tab_locks_a_bank_and_writes_a_new_EPC()
        Start()
        SelectHexEpc()
        ShowTab(window, "tabPage_EpcWrite")
        Assert.Equal("E2000011223344556677", Ctl(Of Label)(window, "label_selectedEPC2").Text)

        ' User bank write-protected: the tag has an access password, so only the secure lock takes.
        SetText("textBox_LockPayload", "00802")
        ' The plain lock fails with error 0x4 because the tag has an access password. The secure
        ' lock with the right password succeeds.
        Click(window, "button_iso18000_6_c_lock")
        Assert.Equal("Error 0x4 locking...", Text("TextBox_ISO18000Epc_Result"))
        SetText("TextBox_AccessPwdEpcWrite", "12345678")
        Click(window, "button_iso18000_6_c_lock_secure")
        Assert.Equal("Result 0x0 locking...", Text("TextBox_ISO18000Epc_Result"))

        ShowTab(window, "tabPage_18000RW")
        Ctl(Of NumericUpDown)(window, "numericUpDown_page").Value = 3
        Ctl(Of NumericUpDown)(window, "numericUpDown_count").Value = 2
        SetText("textBox_HexData", "CAFE")
        Click(window, "button_iso18000_write")
        ' After the lock, a plain write to the user bank fails with error 0x3, while the secure
        ' write with the password succeeds.
        Assert.Equal("Error 0x3 reading/writing...", Text("textBox_ISO18000RW_Result"))
        SetText("TextBox_AccessPassword", "12345678")
        Click(window, "button_iso18000_write_secure")
        Assert.Equal("Result 0x0 reading/writing...", Text("textBox_ISO18000RW_Result"))

        ShowTab(window, "tabPage_EpcWrite")
        SetText("TextBox_PcBytes", "3000")
        SetText("textBox_EpcBytes", "ABCDEF01")
        Click(window, "button_iso18000_6_c_write_epc_gen2")
        Assert.Equal("Result 0x0 writing EPC...", Text("TextBox_ISO18000Epc_Result"))
        ' A fresh inventory lists the tag under its new EPC. Assert.Contains is used because only
        ' membership is checked, not the row's position.
        SelectHexEpc()
        Assert.Contains("HEX <AB-CD-EF-01>", Items())

        ShowTab(window, "tabPage_EpcWrite")
        ' "XYZ" is not hex, so the lock is refused with the conversion message before any reader
        ' call.
        SetText("textBox_LockPayload", "XYZ")
        Assert.Equal("Error converting hex data. Please check!;", CloseMessageBoxes(Sub() Click(window, "button_iso18000_6_c_lock")))
    End Sub
End Class
