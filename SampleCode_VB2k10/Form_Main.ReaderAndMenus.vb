' Drives a single RFID reader object from a Windows Forms UI. On load it writes fixed port,
' interface, timeout, driver-mask and protocol settings to Reader, opens the interface, copies
' Reader's values back into menu check marks and check boxes, and then starts Timer_CheckReader to
' poll the reader state. The Identify, Read Text and Write Text buttons clear the shared
' cancelread flag and enable a timer whose Tick calls Reader_Identify on each pass; setting
' cancelread stops that timer. Menu clicks change Reader's port settings, and each device check
' box sets or clears one bit of DriverSystemMask and pushes it with Driver_SetParameters. The
' identify scan keeps uidlist, counters and counterspointer aligned with the rows of listBox_UID.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "CLASS VARIABLES"
    ''' <summary>
    ''' The one reader instance used by every handler here. Its settings are plain properties that
    ''' take effect through Driver_SetParameters and Reader_OpenInterface, and its status fields
    ''' Port_Initialized and Reader_Connected are compared with 0 and 1 throughout.
    ''' </summary>
    Private Reader As New RFIDClass

    ''' <summary>
    ''' Each newly seen UID is appended here, followed by the two characters backslash and n,
    ''' because Visual Basic string literals have no escape sequences.
    ''' </summary>
    Private OLD_UIDText As String = ""

    Private WithEvents Timer_ScanUIIs As Timer

    ''' <summary>
    ''' Holds the bare UID of each list box row, in the same order as the rows. This lets an index
    ''' returned by IndexOf address the list box row and the matching counters slot together, even
    ''' though the row text can carry a count suffix.
    ''' </summary>
    Private uidlist As New List(Of String)(2)
    ''' <summary>
    ''' Declared with upper bound 2, so it starts with three slots. The array holds one read count
    ''' per uidlist position and is enlarged in Timer_Scan_Tick when it fills.
    ''' </summary>
    Private counters(2) As Integer
    ''' <summary>
    ''' Number of distinct UIDs added since the last Read Tag click. When it exceeds counters.Length
    ''' - 1, Timer_Scan_Tick enlarges counters and uidlist.
    ''' </summary>
    Private counterspointer As Integer = 0
#End Region

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before the Load handler
    ''' touches any of them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Form_Main_Load( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load

        button_Cancel.BackColor = Color.Red
        button_CancelText.BackColor = Color.Red

        listBox_UID.BackColor = Color.WhiteSmoke

        tabPage_Identify.BackColor = Color.Gray
        tabPage_TextDemo.BackColor = Color.DimGray

        button_CancelUIIs.BackColor = Color.Red

        ' Every slot starts at 1 here, but button_ReadTag_Click sets them all back to 0 before
        ' each scan.
        Dim y As Integer
        For y = 0 To counters.Length - 1
            counters(y) = 1
        Next

        ' Runs after the colors are set, so the form is already styled when the status bar shows
        ' "Loading...".
        Call InitSettings_AndReader()

    End Sub

    Private Sub Form_Main_FormClosing( _
    ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles MyBase.FormClosing

        ' The timers are stopped before Reader_CloseInterface so that no Tick handler calls the
        ' reader after its interface is closed.
        Timer_Scan.Enabled = False
        Timer_CheckReader.Enabled = False
        Timer_ReadText.Enabled = False
        Timer_WriteText.Enabled = False
        Timer_Read.Enabled = False
        Timer_Write.Enabled = False
        Timer_ScanUIIs.Enabled = False

        Reader.Reader_CloseInterface()
        Call MessageBeep(MessageBeepType.Ok)

    End Sub

    ''' <summary>
    ''' Writes the startup settings to Reader, applies them, and opens the port. It then reads each
    ''' property back from Reader rather than reusing the literals, so the menus and check boxes
    ''' show what Reader reports. Polling starts only at the end.
    ''' </summary>
    Private Sub InitSettings_AndReader()

        StatusBar_Main.Text = "Loading..."

        'display statusbar message imediately
        Me.Refresh()
        'should be called, to show status-Bar message imediately

        Reader.PortName = "USB:"
        Reader.PortType = PortTypeEnum.USB_Port
        ' The values 125, 1356 and 868 are the three that the interface menu matches. Value 868
        ' also selects the fixed 16-byte transfer in the text read/write timers.
        Reader.InterfaceType = 868
        Reader.DriverTimeOut = 250

        Reader.DriverSystemMask = 4095 ' &HFFF

        Reader.ProtocolType = ProtocolTypeEnum.Protocol_V4

        ' Parameters are handed to the driver before the interface is opened, so the open call
        ' runs with this timeout and mask.
        Reader.Driver_SetParameters()
        Reader.Reader_OpenInterface()

        ' All port items are cleared first, so at most one is checked afterwards. A PortName that
        ' is not in the list leaves every item unchecked.
        Call UncheckMenus()

        Select Case Reader.PortName
            Case "COM1:"
                menuItem_COM1.Checked = True
            Case "COM2:"
                menuItem_COM2.Checked = True
            Case "COM3:"
                menuItem_COM3.Checked = True
            Case "COM4:"
                menuItem_COM4.Checked = True
            Case "COM5:"
                menuItem_COM5.Checked = True
            Case "COM6:"
                menuItem_COM6.Checked = True
            Case "COM7:"
                menuItem_COM7.Checked = True
            Case "COM8:"
                menuItem_COM8.Checked = True
            Case "COM9:"
                menuItem_COM9.Checked = True
            Case "COM10:"
                menuItem_COM10.Checked = True
            Case "COM11:"
                menuItem_COM11.Checked = True
            Case "COM12:"
                menuItem_COM12.Checked = True
            Case "COM13:"
                menuItem_COM13.Checked = True
            Case "COM14:"
                menuItem_COM14.Checked = True
            Case "USB:"
                menuItem_USBPort.Checked = True
        End Select


        menuItem_Serial.Checked = False
        menuItem_CF.Checked = False
        menuItem_BLUESPP.Checked = False
        menuItem_USB.Checked = False
        ' A port type with any other value leaves all four items unchecked.
        Select Case Reader.PortType
            Case PortTypeEnum.Serial_Port
                menuItem_Serial.Checked = True
            Case PortTypeEnum.CF_Port
                menuItem_CF.Checked = True
            Case PortTypeEnum.BLUESPP_Port
                menuItem_BLUESPP.Checked = True
            Case PortTypeEnum.USB_Port
                menuItem_USB.Checked = True
        End Select

        menuItem_1356.Checked = False
        menuItem_125.Checked = False
        menuItem_868.Checked = False
        Select Case Reader.InterfaceType
            Case 125
                menuItem_125.Checked = True
            Case 1356
                menuItem_1356.Checked = True
            Case 868
                menuItem_868.Checked = True
        End Select

        ' Protocol_V4LEGIC has no case in the Select below, so that protocol leaves all four
        ' protocol items unchecked.
        menuItem_protocol3000.Checked = False
        menuItem_protocolV4.Checked = False
        menuItem_protocolLEGIC.Checked = False
        menuItem_protocolCAEN.Checked = False
        Select Case Reader.ProtocolType

            Case ProtocolTypeEnum.Protocol_3000
                menuItem_protocol3000.Checked = True
            Case ProtocolTypeEnum.Protocol_V4
                menuItem_protocolV4.Checked = True
            Case ProtocolTypeEnum.Protocol_CAEN
                menuItem_protocolCAEN.Checked = True
        End Select


        ' And keeps only the flag's bit, and CBool turns any nonzero result into True; with the
        ' mask at 4095, any flag whose bit lies in the low twelve bits reads True. When Checked
        ' actually changes, CheckedChanged fires, and the handler writes the mask again and calls
        ' Driver_SetParameters.
        checkBox_ISO15693_Enable.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.ISO15693_En)
        checkBox_iIDL_Enable.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.iIDL_En)
        checkBox_iIDD_Enable.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.iIDD_En)
        checkBox_iIDG_Enable.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.iIDG_En)
        checkBox_ARIO_Enable.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.ARIO_En)
        checkBox_ICodeUID_Enable.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.iCodeUID_En)
        checkBox_LEGIC_Enable.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.LEGIC_En)

        checkBox_ISO14443A_Enable.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.ISO14443A_En)
        checkBox_ISO14443B_Enable.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.ISO14443B_En)
        checkBox_LegicFS.Checked = CBool(Reader.DriverSystemMask And DRVSysMask.LEGIC_FS_En)

        ' NumericUpDown.Value throws ArgumentOutOfRangeException if DriverTimeOut falls outside
        ' the control's Minimum..Maximum range.
        numericUpDown_Timeout.Value = Reader.DriverTimeOut

        If (Reader.Reader_Connected = 1) Then

            StatusBar_Main.Text = String.Format("READER ID {0}, driver ver {1}.{2} initialized.", _
                                 Reader.Reader_Id, _
                                 Reader.Version_Main_Driver_Engine, _
                                 Reader.Version_Sub_Driver_Engine)
            Call MessageBeep(MessageBeepType.Ok)

        Else
            StatusBar_Main.Text = String.Format("No READER connected, driver ver {0}.{1} initialized.", _
                                                        Reader.Version_Main_Driver_Engine, _
                                                        Reader.Version_Sub_Driver_Engine)

        End If


        ' 80 is 0x50, so this warns for any version below the 0x10.0x50 named in the message.
        If (Reader.Version_Main_Driver_Engine < &H10) OrElse (Reader.Version_Main_Driver_Engine = &H10 AndAlso Reader.Version_Sub_Driver_Engine < 80) Then
            MessageBox.Show("Driver version 0x10.0x50 recommended in order to perform extended ISO18000-6 functionality")

        End If

        ' Polling starts only after the initial open and the UI sync are complete.
        Timer_CheckReader.Enabled = True

    End Sub

    ''' <summary>
    ''' Sender must be the clicked port menu item: DirectCast throws InvalidCastException for
    ''' anything else. Its caption text becomes PortName, so captions such as "COM3:" must match the
    ''' names Reader expects. The polling timer is stopped first so that its reopen logic cannot run
    ''' in the middle of the switch.
    ''' </summary>
    Private Sub InitializeInterface(ByVal Sender As Object)
        Timer_CheckReader.Enabled = False

        Call UncheckMenus()

        ' The old port is closed before PortName changes, so the close acts on the interface that
        ' was open.
        Reader.Reader_CloseInterface()

        StatusBar_Main.Text = "Port NOT initialized!"

        Reader.PortName = DirectCast(Sender, MenuItem).Text

        Reader.Reader_OpenInterface()
        ' If the open fails, the status stays "Port NOT initialized!", polling stays off, and no
        ' port item is checked.
        If (Reader.Port_Initialized = 0) Then

        Else

            If (Reader.Reader_Connected = 1) Then

                StatusBar_Main.Text = String.Format("READER ID {0}, driver ver {1}.{2} initialized.", _
                                     Reader.Reader_Id, _
                                     Reader.Version_Main_Driver_Engine, _
                                     Reader.Version_Sub_Driver_Engine)
                Call MessageBeep(MessageBeepType.Ok)

            Else
                StatusBar_Main.Text = String.Format("No READER connected, driver ver {0}.{1} initialized.", _
                                                             Reader.Version_Main_Driver_Engine, _
                                                             Reader.Version_Sub_Driver_Engine)

            End If
            ' Polling and the check mark are restored only when the new port is initialized.
            Timer_CheckReader.Enabled = True

            DirectCast(Sender, MenuItem).Checked = True

        End If

    End Sub

    ''' <summary>
    ''' Clears only the port-name items; port type, interface and protocol items are handled in
    ''' their own groups.
    ''' </summary>
    Private Sub UncheckMenus()

        menuItem_COM1.Checked = False
        menuItem_COM2.Checked = False
        menuItem_COM3.Checked = False
        menuItem_COM4.Checked = False
        menuItem_COM5.Checked = False
        menuItem_COM6.Checked = False
        menuItem_COM7.Checked = False
        menuItem_COM8.Checked = False
        menuItem_COM9.Checked = False
        menuItem_COM10.Checked = False
        menuItem_COM11.Checked = False
        menuItem_COM12.Checked = False
        menuItem_COM13.Checked = False
        menuItem_COM14.Checked = False
        menuItem_USBPort.Checked = False

    End Sub

#Region "MENUE EVENTS"
    Private Sub menuItem_About_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_About.Click

        MessageBox.Show( _
            "CONTOSO iID3000 PRO .Net sample code (VB.Net2005) V2016-Nov", _
            "Information")


    End Sub

    Private Sub menuItem_Quit_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_Quit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' The four port-type items act as a radio group. Only PortType changes here: no
    ''' Driver_SetParameters or Reader_OpenInterface follows, unlike in the device check-box
    ''' handlers.
    ''' </summary>
    Private Sub menuItem_Serial_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_Serial.Click

        menuItem_Serial.Checked = True
        menuItem_BLUESPP.Checked = False
        menuItem_CF.Checked = False
        menuItem_USB.Checked = False

        Reader.PortType = PortTypeEnum.Serial_Port

    End Sub

    Private Sub menuItem_BLUESPP_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_BLUESPP.Click

        menuItem_Serial.Checked = False
        menuItem_BLUESPP.Checked = True
        menuItem_CF.Checked = False
        menuItem_USB.Checked = False

        Reader.PortType = PortTypeEnum.BLUESPP_Port

    End Sub

    Private Sub menuItem_CF_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_CF.Click

        menuItem_Serial.Checked = False
        menuItem_BLUESPP.Checked = False
        menuItem_CF.Checked = True
        menuItem_USB.Checked = False

        Reader.PortType = PortTypeEnum.CF_Port

    End Sub

    Private Sub menuItem_USB_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_USB.Click

        menuItem_Serial.Checked = False
        menuItem_BLUESPP.Checked = False
        menuItem_CF.Checked = False
        menuItem_USB.Checked = True

        Reader.PortType = PortTypeEnum.USB_Port

    End Sub

    ''' <summary>
    ''' The interface items form a radio group. The chosen value also decides whether the text
    ''' timers use the TextBox/tag length or the fixed 16 bytes.
    ''' </summary>
    Private Sub menuItem_125_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_125.Click

        menuItem_125.Checked = True
        menuItem_868.Checked = False
        menuItem_1356.Checked = False

        Reader.InterfaceType = 125

    End Sub

    Private Sub menuItem_1356_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_1356.Click

        menuItem_125.Checked = False
        menuItem_868.Checked = False
        menuItem_1356.Checked = True

        Reader.InterfaceType = 1356

    End Sub

    Private Sub menuItem_868_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_868.Click

        menuItem_125.Checked = False
        menuItem_1356.Checked = False
        menuItem_868.Checked = True

        Reader.InterfaceType = 868

    End Sub

    Private Sub menuItem_protocol3000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_protocol3000.Click
        menuItem_protocol3000.Checked = True
        menuItem_protocolCAEN.Checked = False
        menuItem_protocolV4.Checked = False
        menuItem_protocolLEGIC.Checked = False
        Reader.ProtocolType = ProtocolTypeEnum.Protocol_3000
    End Sub

    Private Sub menuItem_protocolV4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_protocolV4.Click
        menuItem_protocol3000.Checked = False
        menuItem_protocolCAEN.Checked = False
        menuItem_protocolV4.Checked = True
        menuItem_protocolLEGIC.Checked = False
        Reader.ProtocolType = ProtocolTypeEnum.Protocol_V4
    End Sub

    ''' <summary>
    ''' Sets Protocol_V4LEGIC, which InitSettings_AndReader has no case for when it rebuilds the
    ''' protocol menu.
    ''' </summary>
    Private Sub menuItem_protocolLEGIC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_protocolLEGIC.Click
        menuItem_protocol3000.Checked = False
        menuItem_protocolCAEN.Checked = False
        menuItem_protocolV4.Checked = False
        menuItem_protocolLEGIC.Checked = True
        Reader.ProtocolType = ProtocolTypeEnum.Protocol_V4LEGIC
    End Sub

    Private Sub menuItem_protocolCAEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_protocolCAEN.Click
        menuItem_protocol3000.Checked = False
        menuItem_protocolCAEN.Checked = True
        menuItem_protocolV4.Checked = False
        menuItem_protocolLEGIC.Checked = False
        Reader.ProtocolType = ProtocolTypeEnum.Protocol_CAEN
    End Sub

    ''' <summary>
    ''' Every port item handler passes its sender to InitializeInterface, which takes the port name
    ''' from the item's Text and checks the item on success.
    ''' </summary>
    Private Sub menuItem_COM1_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM1.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM2_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM2.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM3_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM3.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM4_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM4.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM5_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM5.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM6_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM6.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM7_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM7.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM8_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM8.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM9_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM9.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM10_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM10.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM11_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM11.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM12_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM12.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM13_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM13.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_COM14_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_COM14.Click

        InitializeInterface(sender)

    End Sub

    Private Sub menuItem_USBPort_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles menuItem_USBPort.Click

        InitializeInterface(sender)

    End Sub


    ''' <summary>
    ''' Three outcomes: with the port initialized and a reader present, the ID is shown; with the
    ''' port not initialized, the interface is closed and reopened on the same PortName; with the
    ''' port initialized but no reader, the "no reader" text is shown.
    ''' </summary>
    Private Sub Timer_CheckReader_Tick( _
    ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Timer_CheckReader.Tick

        ' Queried before Port_Initialized and Reader_Connected are tested below.
        Reader.Reader_GetState()

        ' VB's And evaluates both comparisons, which is harmless here because both are plain
        ' reads.
        If ((Reader.Port_Initialized = 1) And (Reader.Reader_Connected = 1)) Then

            StatusBar_Main.Text = String.Format("READER ID {0}, driver ver {1}.{2} present.", _
                                                     Reader.Reader_Id, _
                                                     Reader.Version_Main_Driver_Engine, _
                                                     Reader.Version_Sub_Driver_Engine)
            StatusBar_Main.Refresh()
        Else

            If (Reader.Port_Initialized = 0) Then

                StatusBar_Main.Text = "Port not valid!"
                ' The interface is closed before it is reopened, so a stale interface is not left
                ' open. "Port re-initialized!" replaces "Port not valid!" only if the reopen
                ' succeeds.
                Reader.Reader_CloseInterface()
                Reader.Reader_OpenInterface()
                If (Reader.Port_Initialized = 1) Then
                    StatusBar_Main.Text = "Port re-initialized!"
                End If
            Else
                StatusBar_Main.Text = String.Format("No READER connected, driver ver {0}.{1} ready.", _
                                                    Reader.Version_Main_Driver_Engine, _
                                                    Reader.Version_Sub_Driver_Engine)

            End If

            StatusBar_Main.Refresh()

        End If

    End Sub

    Private Sub tabControl_Main_SelectedIndexChanged( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles tabControl_Main.SelectedIndexChanged

        ' Switching tabs clears any red or green status left on the read/write panel.
        panel_ReadWrite.BackColor = tabPage_TextDemo.BackColor

    End Sub

#End Region

#Region "TAB: IDENTIFY"
    ''' <summary>
    ''' Starts a fresh scan. The list box, uidlist and counterspointer are reset together so that
    ''' their indexes stay aligned. counters keeps its current length but every slot is set to 0.
    ''' </summary>
    Private Sub button_ReadTag_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles button_ReadTag.Click

        listBox_UID.Items.Clear()
        Call uidlist.Clear()
        counterspointer = 0

        Dim X As Integer

        For X = 0 To counters.Length - 1
            counters(X) = 0
        Next


        cancelread = False
        Timer_Scan.Enabled = True

    End Sub

    Private Sub button_Cancel_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles button_Cancel.Click

        cancelread = True

    End Sub

    ''' <summary>
    ''' Called on every timer interval while scanning.
    ''' </summary>
    Private Sub Timer_Scan_Tick( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Timer_Scan.Tick

        ' The bar wraps before the increment, so Value stays within Minimum+1..Maximum and never
        ' exceeds Maximum. For example, with Minimum 0 and Maximum 100, a Value of 100 becomes 0
        ' and then 1.
        If (progressBar.Value = progressBar.Maximum) Then
            progressBar.Value = progressBar.Minimum
        End If

        progressBar.Value += 1
        Me.Refresh()

        If (cancelread = True) Then
            progressBar.Value = 0
            Timer_Scan.Enabled = False
        End If

        ' A result of 0 is treated as a tag found, and Reader.UIDText is then read as its UID.
        ergeb = Reader.Reader_Identify()

        If (ergeb = 0) Then

            Dim z As Integer
            ' IndexOf matches the exact bare UID string and returns -1 for a UID not yet seen in
            ' this scan.
            z = uidlist.IndexOf(Reader.UIDText)
            If (z <> -1) Then

                ' For a repeat UID, its count is raised and both its row and its uidlist entry
                ' move to the end. For example, "AB12" at index 0 with count 2 becomes a last row
                ' of "AB12 (3) ".
                counters(z) += 1
                Dim strEntry As String = Reader.UIDText & " (" & counters(z) & ") "

                listBox_UID.Items.RemoveAt(z)
                listBox_UID.Items.Add(strEntry)
                uidlist.RemoveAt(z)
                uidlist.Add(Reader.UIDText)

                ' The counts after z shift down one slot to follow their rows, and the saved count
                ' goes into slot counterspointer - 1, the last used slot, which now matches the
                ' moved row at the end.
                Dim count As Integer = counters(z)
                For i As Integer = z To counters.Length - 1 - 1
                    counters(i) = counters(i + 1)
                Next
                counters(counters.Length - 2) = 0
                counters(counterspointer - 1) = count

                Call MessageBeep(MessageBeepType.Ok)

                ' Returns early so that a repeat UID is not also added as a new one.
                Return

            End If

            ' A new UID is appended to both lists, so their indexes stay equal, and
            ' counterspointer counts it.
            listBox_UID.Items.Add(Reader.UIDText)
            uidlist.Add(Reader.UIDText)
            counterspointer += 1

            ' Growth happens when counterspointer reaches counters.Length; uidlist then holds
            ' exactly counters.Length entries, so Item(i) stays in range. For example, with 3
            ' slots, the third new UID gives counterspointer 3 > 2, and counters becomes 104
            ' slots, because ReDim takes an upper bound of 3 + 100.
            If (counterspointer > counters.Length - 1) Then
                ' ReDim without Preserve clears the array, so the counts and UIDs are copied out
                ' to oldcounters and olduidlist first and written back afterwards.
                Dim oldcounters(counters.Length - 1) As Integer
                Dim olduidlist As New List(Of String)(counters.Length)
                Dim i As Integer
                For i = 0 To counters.Length - 1
                    oldcounters(i) = counters(i)
                    olduidlist.Add(uidlist.Item(i))
                Next
                ReDim counters(oldcounters.Length + 100)
                ' A list's capacity is not its count, so the saved UIDs are added back one by one
                ' below.
                uidlist = New List(Of String)(oldcounters.Length + 100)
                For i = 0 To oldcounters.Length - 1
                    counters(i) = oldcounters(i)
                    uidlist.Add(olduidlist(i))
                Next
            End If

            OLD_UIDText += Reader.UIDText + "\n"

            ' Selecting the last row highlights the UID just added.
            listBox_UID.SelectedIndex = listBox_UID.Items.Count - 1

            Call MessageBeep(MessageBeepType.Ok)

        End If


    End Sub
#End Region


#Region "TAB: TEXT"

    ''' <summary>
    ''' The panel turns red until a write succeeds. The text is staged in Write_Array here, and
    ''' Timer_WriteText then retries identify and write on each tick.
    ''' </summary>
    Private Sub button_WriteText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_WriteText.Click
        panel_ReadWrite.BackColor = Color.Red

        cancelread = False

        ' Zeroing MaxLength bytes first leaves zeros after shorter text. For example, "Hi" leaves
        ' 72 and 105 in slots 0 and 1 and zeros after them.
        Dim m As Integer
        For m = 0 To Edit_TextDemo.MaxLength - 1
            Reader.Write_Array(m) = 0
        Next

        Dim n As Integer
        For n = 0 To Edit_TextDemo.TextLength - 1
            Try
                ' Convert.ToByte(Char) throws OverflowException for characters above 255. The
                ' handler then beeps and exits before the timer is enabled, so nothing is written.
                Reader.Write_Array(n) = Convert.ToByte(Edit_TextDemo.Text.Chars(n))
            Catch ex As Exception
                Call MessageBeep(MessageBeepType.ErrorBeep)
                Exit Sub
            End Try
        Next

        Timer_WriteText.Enabled = True

    End Sub

    ''' <summary>
    ''' Clears the text box so that only data from this read appears, then lets Timer_ReadText poll
    ''' for a tag.
    ''' </summary>
    Private Sub button_ReadText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_ReadText.Click
        panel_ReadWrite.BackColor = Color.Red

        Edit_TextDemo.Text = ""

        cancelread = False
        Timer_ReadText.Enabled = True

    End Sub

    Private Sub button_CancelText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_CancelText.Click
        ' Both text timers check this flag and stop on their next tick.
        cancelread = True
        Edit_TextDemo.Text = ""
        panel_ReadWrite.BackColor = tabPage_TextDemo.BackColor

    End Sub

    ''' <summary>
    ''' Called on every interval until a read succeeds or Cancel is pressed. A failed identify or
    ''' read only turns the panel red and leaves the timer running, so the next tick retries.
    ''' </summary>
    Private Sub Timer_ReadText_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_ReadText.Tick
        If (progressBar.Value = progressBar.Maximum) Then
            progressBar.Value = progressBar.Minimum
        End If

        progressBar.Value += 1
        Me.Refresh()

        ' Cancel returns before Reader_Identify, so no reader call happens after cancelling.
        If (cancelread = True) Then
            progressBar.Value = 0
            Timer_ReadText.Enabled = False
            Return
        End If

        ergeb = Reader.Reader_Identify()

        If (ergeb = 0) Then

            panel_ReadWrite.BackColor = Color.LightGreen
            Me.Refresh()

            '-----------------------------------------------
            ' Following lines are to demonstrate usage
            ' 	of the DLL and protocol command/response
            '    processing (outcomment if not wished)
            '-----------------------------------------------

            Reader.From = 0

            ' For interfaces other than 868, Length is the text box capacity capped at
            ' TagMaxLength. For example, a MaxLength of 64 with a TagMaxLength of 32 gives 32.
            If (Reader.InterfaceType <> 868) Then
                Reader.Length = Edit_TextDemo.MaxLength
                If (Reader.Length > Reader.TagMaxLength) Then
                    Reader.Length = Reader.TagMaxLength
                End If
            Else
                Reader.Length = 16 'DF Read Block with fixed length
            End If

            StatusBar_Main.Text = String.Format("Transferring {0} bytes...", Reader.Length)
            StatusBar_Main.Refresh()
            ergeb = Reader.Reader_ReadBytes()

            If (ergeb = 0) Then

                Call MessageBeep(MessageBeepType.Ok)
                ' Setting cancelread makes the next tick stop the timer, so a successful read
                ' happens once.
                cancelread = True

                '----------------------------------------------------
                ' we convert only the readable part out of the read
                ' 	array. From block order from high to low block
                '	the readable part ends with first 0 block
                '----------------------------------------------------

                i = 0
                Strg = ""

                'If 0x00 at position read_array[i+1] there is no
                '	further readable part out of the dos style text

                While ((i < Reader.Length) AndAlso (Reader.Read_Array(i + 1) <> 0))
                    ' Decoding starts at Read_Array(1) and stops at the first zero byte or after
                    ' Length characters. For example, bytes {x, 72, 105, 0} give "Hi".
                    Strg += Chr(Reader.Read_Array(i + 1))
                    i = i + 1
                End While

                Edit_TextDemo.Text = Strg
                panel_ReadWrite.BackColor = tabPage_TextDemo.BackColor
                Me.Refresh()


            Else
                panel_ReadWrite.BackColor = Color.Red
            End If
        Else
            panel_ReadWrite.BackColor = Color.Red
        End If
    End Sub


    ''' <summary>
    ''' Mirrors Timer_ReadText_Tick, but sends Write_Array, which was staged by
    ''' button_WriteText_Click.
    ''' </summary>
    Private Sub Timer_WriteText_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_WriteText.Tick

        If (progressBar.Value = progressBar.Maximum) Then
            progressBar.Value = progressBar.Minimum
        End If

        progressBar.Value += 1
        Me.Refresh()

        If (cancelread = True) Then
            progressBar.Value = 0
            Timer_WriteText.Enabled = False
            Return
        End If

        ergeb = Reader.Reader_Identify()

        If (ergeb = 0) Then

            panel_ReadWrite.BackColor = Color.LightGreen
            Me.Refresh()

            '-----------------------------------------------
            '	Following lines are to demonstrate usage
            ' 	of the DLL and protocol command/response
            '	processing (outcomment if not wished)
            '-----------------------------------------------

            Reader.From = 0

            ' Uses the same length rule as the read path, so a write and a later read cover the
            ' same span.
            If (Reader.InterfaceType <> 868) Then
                Reader.Length = Edit_TextDemo.MaxLength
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
                Call MessageBeep(MessageBeepType.Ok)
                ' After a successful write, the flag stops the timer on the next tick and the
                ' panel returns to the tab color.
                cancelread = True
                panel_ReadWrite.BackColor = tabPage_TextDemo.BackColor
            Else
                panel_ReadWrite.BackColor = Color.Red
            End If

        Else

            panel_ReadWrite.BackColor = Color.Red

        End If

    End Sub

#End Region

#Region "TAB: DEVICE"
    ''' <summary>
    ''' Checked sets the flag's bit with Or, and unchecked clears it with And Not, so the other bits
    ''' are left unchanged. Driver_SetParameters then applies the new mask at once.
    ''' </summary>
    Private Sub checkBox_ISO15693_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_ISO15693_Enable.CheckedChanged

        If (checkBox_ISO15693_Enable.Checked = True) Then
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.ISO15693_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not (DRVSysMask.ISO15693_En)
        End If

        Reader.Driver_SetParameters()

    End Sub

    ''' <summary>
    ''' Toggles the iIDL_En bit only and applies it immediately.
    ''' </summary>
    Private Sub checkBox_iIDL_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_iIDL_Enable.CheckedChanged

        If (checkBox_iIDL_Enable.Checked = True) Then
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.iIDL_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not (DRVSysMask.iIDL_En)
        End If

        Reader.Driver_SetParameters()

    End Sub

    ''' <summary>
    ''' Toggles the iIDD_En bit only and applies it immediately.
    ''' </summary>
    Private Sub checkBox_iIDD_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_iIDD_Enable.CheckedChanged

        If (checkBox_iIDD_Enable.Checked = True) Then
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.iIDD_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not (DRVSysMask.iIDD_En)
        End If

        Reader.Driver_SetParameters()

    End Sub

    ''' <summary>
    ''' Toggles the iIDG_En bit only and applies it immediately.
    ''' </summary>
    Private Sub checkBox_iIDG_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_iIDG_Enable.CheckedChanged

        If (checkBox_iIDG_Enable.Checked = True) Then
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.iIDG_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not (DRVSysMask.iIDG_En)
        End If

        Reader.Driver_SetParameters()

    End Sub

    ''' <summary>
    ''' Toggles the ARIO_En bit only and applies it immediately.
    ''' </summary>
    Private Sub checkBox_ARIO_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_ARIO_Enable.CheckedChanged

        If (checkBox_ARIO_Enable.Checked = True) Then
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.ARIO_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not (DRVSysMask.ARIO_En)
        End If

        Reader.Driver_SetParameters()

    End Sub

    ''' <summary>
    ''' Toggles the iCodeUID_En bit only and applies it immediately.
    ''' </summary>
    Private Sub checkBox_ICodeUID_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_ICodeUID_Enable.CheckedChanged

        If (checkBox_ICodeUID_Enable.Checked = True) Then
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.iCodeUID_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not (DRVSysMask.iCodeUID_En)
        End If

        Reader.Driver_SetParameters()

    End Sub


    ''' <summary>
    ''' Toggles the LEGIC_En bit only and applies it immediately.
    ''' </summary>
    Private Sub checkBox_LEGIC_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_LEGIC_Enable.CheckedChanged

        If (checkBox_LEGIC_Enable.Checked = True) Then
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.LEGIC_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not (DRVSysMask.LEGIC_En)
        End If

        Reader.Driver_SetParameters()

    End Sub

    ''' <summary>
    ''' Toggles the ISO14443A_En bit only and applies it immediately.
    ''' </summary>
    Private Sub checkBox_ISO14443A_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_ISO14443A_Enable.CheckedChanged

        If (checkBox_ISO14443A_Enable.Checked = True) Then
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.ISO14443A_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not (DRVSysMask.ISO14443A_En)
        End If

        Reader.Driver_SetParameters()

    End Sub

    ''' <summary>
    ''' Toggles the ISO14443B_En bit only and applies it immediately.
    ''' </summary>
    Private Sub checkBox_ISO14443B_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_ISO14443B_Enable.CheckedChanged

        If (checkBox_ISO14443B_Enable.Checked = True) Then
            Reader.DriverSystemMask = Reader.DriverSystemMask Or DRVSysMask.ISO14443B_En
        Else
            Reader.DriverSystemMask = Reader.DriverSystemMask And Not (DRVSysMask.ISO14443B_En)
        End If

        Reader.Driver_SetParameters()

    End Sub

#End Region


End Class
