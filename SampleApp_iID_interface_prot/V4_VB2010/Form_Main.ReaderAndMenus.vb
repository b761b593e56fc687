' Sets up the form that drives an RFIDClass reader, and keeps its menus and status bar in step
' with the reader's settings and state. InitSettings_AndReader runs once from the constructor. It
' configures the port, interface, protocol, timeout and system mask, applies them with
' Driver_SetParameters, opens the interface, mirrors the settings into the menus and check boxes,
' and then starts Timer_CheckReader. That timer polls Reader_GetState and reopens a closed port.
' Choosing a COM menu item stops the polling, reopens the interface on that item's port and
' restarts the polling only if the port opens. The read button stops the polling too, resets the
' shared UID list and counters, and hands control to Timer_Scan, while Cancel only raises the
' cancelread flag.
Imports microsensys.Iid3000
Imports microsensys.Iid3000.Reader

Namespace SampleApp_iID_interface_prot.V4_VB2010
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls for the ISO18000-6 EPC write and lock functions and for UII/RSSI scanning. They are
    ''' declared WithEvents so that Handles clauses elsewhere in the partial class can bind to them.
    ''' </summary>
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents label11 As System.Windows.Forms.Label
    Private WithEvents TextBox_ISO18000Epc_Result As System.Windows.Forms.TextBox
    Private WithEvents label_selectedEPC2 As System.Windows.Forms.Label
    Private WithEvents button_iso18000_6_c_lock_secure As System.Windows.Forms.Button
    Private WithEvents button_iso18000_6_c_lock As System.Windows.Forms.Button
    Private WithEvents label_LockAction As System.Windows.Forms.Label
    Private WithEvents label_LockMask As System.Windows.Forms.Label
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents textBox_LockPayload As System.Windows.Forms.TextBox
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents button_iso18000_6_c_write_epc_gen2 As System.Windows.Forms.Button
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents textBox_EpcBytes As System.Windows.Forms.TextBox
    Private WithEvents TextBox_PcBytes As System.Windows.Forms.TextBox
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents TextBox_AccessPwdEpcWrite As System.Windows.Forms.TextBox
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents button_ReadUIIsRSSIs As System.Windows.Forms.Button
    ''' <summary>
    ''' Disabled in Form_Main_FormClosing together with the other timers, before the reader
    ''' interface is closed.
    ''' </summary>
    Private WithEvents Timer_ScanUIIs_RSSIs As System.Windows.Forms.Timer

#Region "Variable declarations"

    ' create Reader class instance
    Dim Reader As RFIDClass = New RFIDClass

    ' declare variables
    Dim OLD_UIDText As String = ""

    ' used for ShowDatabyte
    Dim uidlist As List(Of String) = New List(Of String)(2)
    ''' <summary>
    ''' Two elements (indices 0 and 1), matching the capacity of 2 given to uidlist. The constructor
    ''' sets each element to 1, and button_ReadTag_Click sets each back to 0 before a new read.
    ''' </summary>
    Dim counters(1) As Integer
    ''' <summary>
    ''' Index into counters, reset to 0 at the start of every read in button_ReadTag_Click.
    ''' </summary>
    Dim counterspointer As Integer = 0
#End Region

#Region "Form_Main constructor"

    ''' <summary>
    ''' InitializeComponent has to come first, because every following line touches designer-created
    ''' controls that would otherwise still be Nothing. InitSettings_AndReader comes last, so the
    ''' reader is opened only once all controls exist and have their colours.
    ''' </summary>
    Public Sub New()
        ' // Constructor
        ' //

        ' The InitializeComponent() call is required for Windows Forms designer support.
        InitializeComponent()

        ' update non-designer controls
        ' assign standard text boxes background color red
        Me.button_Cancel.BackColor = Color.Red
        ' The red cancel buttons (button_Cancel, button_CancelText, button_CancelUIIs) stand out
        ' from the gray and dim gray tab pages set just below.
        Me.button_CancelText.BackColor = Color.Red
        Me.listBox_UID.BackColor = Color.WhiteSmoke

        ' tab page background color
        Me.tabPage_Identify.BackColor = Color.Gray
        Me.tabPage_TextDemo.BackColor = Color.DimGray

        ' initialize variables
        Me.button_CancelUIIs.BackColor = Color.Red
        ' Bounded by counters.Length - 1, so the loop follows the array size; with counters(1) it
        ' runs for CntIdx 0 and 1.
        For CntIdx = 0 To (counters.Length - 1)
            ' init counter array to 1 
            counters(CntIdx) = 1
        Next

        ' initialize the interface
        InitSettings_AndReader()
    End Sub

#Region "CleanUp on Form_Main closing"

    ''' <summary>
    ''' Every timer is disabled before Reader_CloseInterface, so that no later Tick handler can call
    ''' into the reader once the interface is closed.
    ''' </summary>
    Private Sub Form_Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' termination code here
        ' cleanup code
        Timer_CheckReader.Enabled = False
        Timer_Scan.Enabled = False
        Timer_ReadText.Enabled = False
        Timer_Read.Enabled = False
        Timer_ScanUIIs.Enabled = False
        Timer_Write.Enabled = False
        Timer_WriteText.Enabled = False
        Timer_ScanUIIs_RSSIs.Enabled = False
        'close communication port
        Reader.Reader_CloseInterface()
        ' Audible confirmation that shutdown finished.
        MessageBeep(MessageBeepType.Ok)
    End Sub

#End Region

#End Region

#Region "Application InitSettings_AndReader handler"

    ''' <summary>
    ''' The order matters: all Reader properties are assigned before Driver_SetParameters, and
    ''' Reader_OpenInterface comes after it so the port opens with those values. Timer_CheckReader
    ''' is enabled only at the very end, after the status text and menus reflect the open result.
    ''' </summary>
    Private Sub InitSettings_AndReader()

        ' // Set up initial parameters
        ' //

        'initialize display
        StatusBar_Main.Text = "Loading..."
        ' Forces "Loading..." to paint now, because the interface open that follows runs on the UI
        ' thread before the form gets another chance to repaint.
        Me.Refresh()

        ' 1. Set basic options (Port, interface, protocol)
        ' 1.1 Reader settings
        ' memorize current port name
        Reader.PortName = "COM1:"
        ' memorize port type (USB, RS232, etc)
        Reader.PortType = PortTypes.USB
        ' memorize interface type (868 MHz para each interrogator)
        Reader.InterfaceType = InterfaceTypes.Interface_868MHz
        ' memorize protocol type (4 for iID3000 PRO)
        Reader.ProtocolType = ProtocolTypes.Protocol_iID_interface_prot_V4
        ' set driver timeout. inventory collection of UIIs fails for low timeout values if
        ' no tag is found. using 500 ms with multiple tags is okay.
        Reader.DriverTimeOut = 250
        ' enable the driver's system mask bits 0 to 9 and 11 (0x0DFF)
        Reader.DriverSystemMask = RFIDClass.DriverRFIDSystems.DEFAULT

        ' 1.2 Update reader parameters
        Reader.Driver_SetParameters()

        ' 2. Open communication interface 
        Reader.Reader_OpenInterface()

        ' 3. Set corresponding menues
        UncheckMenus()
        ' 3.1 (port)
        Select Case Reader.PortName
            ' Only the names "COM1:" to "COM14:" have a menu item. Any other PortName leaves every
            ' COM item unchecked, since UncheckMenus cleared them just before.
            Case "COM1:"
                Me.menuItem_COM1.Checked = True
            Case "COM2:"
                Me.menuItem_COM2.Checked = True
            Case "COM3:"
                Me.menuItem_COM3.Checked = True
            Case "COM4:"
                Me.menuItem_COM4.Checked = True
            Case "COM5:"
                Me.menuItem_COM5.Checked = True
            Case "COM6:"
                Me.menuItem_COM6.Checked = True
            Case "COM7:"
                Me.menuItem_COM7.Checked = True
            Case "COM8:"
                Me.menuItem_COM8.Checked = True
            Case "COM9:"
                Me.menuItem_COM9.Checked = True
            Case "COM10:"
                Me.menuItem_COM10.Checked = True
            Case "COM11:"
                Me.menuItem_COM11.Checked = True
            Case "COM12:"
                Me.menuItem_COM12.Checked = True
            Case "COM13:"
                Me.menuItem_COM13.Checked = True
            Case "COM14:"
                Me.menuItem_COM14.Checked = True
        End Select

        ' All four port-type items are cleared first, so after the Select at most one stays
        ' checked. A PortType not listed leaves none checked.
        Me.menuItem_Serial.Checked = False
        Me.menuItem_CF.Checked = False
        Me.menuItem_BLUESPP.Checked = False
        Me.menuItem_USB.Checked = False

        ' 3.2 (port type)
        Select Case Reader.PortType
            Case PortTypes.Serial
                Me.menuItem_Serial.Checked = True
            Case PortTypes.CF_or_SD
                Me.menuItem_CF.Checked = True
            Case PortTypes.Bluetooth_SPP
                Me.menuItem_BLUESPP.Checked = True
            Case PortTypes.USB
                Me.menuItem_USB.Checked = True
        End Select

        ' 3.3 (interface type)
        ' uncheck all menu items
        Me.menuItem_1356.Checked = False
        ' Same clear-then-check pattern as for the port types, so only the item matching
        ' Reader.InterfaceType ends up checked.
        Me.menuItem_125.Checked = False
        Me.menuItem_868.Checked = False

        ' select / check current interface type
        Select Case Reader.InterfaceType
            Case InterfaceTypes.Interface_125kHz
                Me.menuItem_125.Checked = True
            Case InterfaceTypes.Interface_1356MHz
                Me.menuItem_1356.Checked = True
            Case InterfaceTypes.Interface_868MHz
                Me.menuItem_868.Checked = True
        End Select

        ' 3.3 (protocol)
        ' uncheck all protocol types
        Me.menuItem_protocol3000.Checked = False
        Me.menuItem_protocolV4.Checked = False
        Me.menuItem_protocolLEGIC.Checked = False
        Me.menuItem_protocolCAEN.Checked = False

        ' menuItem_protocolLEGIC is cleared above but has no Case here. With Protocol_LEGiC set,
        ' control falls into Case Else and no protocol item is checked.
        Select Case Reader.ProtocolType
            Case ProtocolTypes.Protocol_Transparent
                Me.menuItem_protocol3000.Checked = True
            Case ProtocolTypes.Protocol_iID_interface_prot_V4
                Me.menuItem_protocolV4.Checked = True
            Case ProtocolTypes.Protocol_CAEN_C5
                Me.menuItem_protocolCAEN.Checked = True
            Case Else
                ' do nothing, i.e. ignore current setting
        End Select

        ' display activated ISO15693 based system
        Me.checkBox_ISO15693_Enable.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.ISO15693_BIT_MASK) = 0)
        ' Each check box shows one bit of DriverSystemMask. The And keeps only that bit, and Not
        ' (... = 0) turns a nonzero result into True. For example, with the mask at 0x0DFF, a
        ' constant of 0x0400 gives 0 and its box stays unchecked, while a constant of 0x0001 gives
        ' 1 and its box is checked.
        Me.checkBox_iIDL_Enable.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.iIDL_BIT_MASK) = 0)
        Me.checkBox_iIDD_Enable.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.iIDD_BIT_MASK) = 0)
        Me.checkBox_iIDG_Enable.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.iIDG_BIT_MASK) = 0)
        Me.checkBox_ARIO_Enable.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.ARIO_BIT_MASK) = 0)
        Me.checkBox_ICodeUID_Enable.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.ICODEUID_BIT_MASK) = 0)
        Me.checkBox_LEGIC_Enable.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.LEGIC_BIT_MASK) = 0)
        Me.checkBox_ISO14443A_Enable.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.ISO14443A_BIT_MASK) = 0)
        Me.checkBox_ISO14443B_Enable.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.ISO14443B_BIT_MASK) = 0)
        ' LegicFS is read from the same mask in the same way as the system bits above.
        Me.checkBox_LegicFS.Checked = (Not (Reader.DriverSystemMask And iIDSystemMask.LegicFS_BIT_MASK) = 0)

        ' display driver timeout
        Me.numericUpDown_Timeout.Value = Reader.DriverTimeOut

        ' Is the port initialized?
        If (Reader.Port_Initialized = 0) Then
            ' Port not initialized correctly!
            ' Maybe it's in use by somebody else or not present
            StatusBar_Main.Text = "Port not valid..."
        End If

        ' Is there a reader connected?
        If Reader.Reader_Connected = 1 Then
            ' Reader connected, will trigger reader detect timer
            StatusBar_Main.Text = String.Format("READER ID {0}, driver ver {1}.{2} initialized.", Reader.Reader_Id, Reader.Version_Main_Driver_Engine, Reader.Version_Sub_Driver_Engine)
            ' Beeps only when a reader answered at start-up; the no-reader branch below stays
            ' silent.
            MessageBeep(MessageBeepType.Ok)
        Else
            StatusBar_Main.Text = String.Format("No READER connected, driver ver {0}.{1} initialized.", Reader.Version_Main_Driver_Engine, Reader.Version_Sub_Driver_Engine)
        End If

        ' warn if current version is < 1.80
        If (Reader.Version_Main_Driver_Engine < &H10) OrElse (Reader.Version_Main_Driver_Engine = &H10 AndAlso Reader.Version_Sub_Driver_Engine < 80) Then
            ' Main is compared in hex and sub in decimal, and 80 equals the 0x50 shown in the
            ' message. For example, 0x0F.99 warns, 0x10.79 warns, 0x10.80 passes and 0x11.00
            ' passes, because for any main above 0x10 the sub version is not checked.
            MessageBox.Show("Driver version 0x10.0x50 recommended in order to perform extended ISO18000-6 functionality")
        End If

        ' now trigger reader check timer
        Timer_CheckReader.Enabled = True

    End Sub

    ''' <summary>
    ''' Shared by all fourteen COM menu handlers, and Sender must be the clicked MenuItem, otherwise
    ''' the CType calls throw. If the open fails, the method leaves Timer_CheckReader off, no COM
    ''' item checked and the status text at "Port NOT initialized!". A new COM click is then the way
    ''' to try again.
    ''' </summary>
    Private Sub InitializeInterface(ByVal Sender As Object)

        ' // Set up initial parameters
        ' //

        ' do cleanup last -> else problems not found
        Timer_CheckReader.Enabled = False

        ' first uncheck all menues
        UncheckMenus()

        ' close communication port
        Reader.Reader_CloseInterface()
        ' Set before reopening, so that a failed open in the Port_Initialized = 0 branch below
        ' leaves this message on the status bar.
        StatusBar_Main.Text = "Port NOT initialized!"

        ' The clicked item's Text becomes the port name unchanged, so each COM menu text has to be
        ' exactly the name the driver opens.
        Reader.PortName = CType(Sender, MenuItem).Text

        ' 2. Open reader interface
        Reader.Reader_OpenInterface()

        ' Is the port initialized ?
        If Reader.Port_Initialized = 0 Then
            ' Port not initialized correctly!
            ' Maybe it's in use by somebody else or not present
        Else
            ' Is there a reader connected?
            If Reader.Reader_Connected = 1 Then
                ' Reader connected, will trigger reader detect timer
                StatusBar_Main.Text = String.Format("READER ID {0}, driver ver {1}.{2} initialized.", Reader.Reader_Id, Reader.Version_Main_Driver_Engine, Reader.Version_Sub_Driver_Engine)
                ' Same beep as at start-up, given only when a reader answers on the newly chosen
                ' port.
                MessageBeep(MessageBeepType.Ok)
            Else
                ' No reader connected, maybe timeout reached
                StatusBar_Main.Text = (String.Format("No READER connected, driver ver {0}.{1} initialized.", Reader.Version_Main_Driver_Engine, Reader.Version_Sub_Driver_Engine))
            End If

            ' retrigger timer
            Timer_CheckReader.Enabled = True

            ' update Serial COM menu
            CType(Sender, MenuItem).Checked = True

        End If
    End Sub

    ''' <summary>
    ''' Clears only the COM port items. The port type, interface and protocol items are cleared by
    ''' their own click handlers and by InitSettings_AndReader.
    ''' </summary>
    Private Sub UncheckMenus()

        ' // uncheck menues
        ' //

        ' COM1
        Me.menuItem_COM1.Checked = False
        Me.menuItem_COM2.Checked = False
        Me.menuItem_COM3.Checked = False
        Me.menuItem_COM4.Checked = False
        Me.menuItem_COM5.Checked = False
        Me.menuItem_COM6.Checked = False
        Me.menuItem_COM7.Checked = False
        Me.menuItem_COM8.Checked = False
        Me.menuItem_COM9.Checked = False
        Me.menuItem_COM10.Checked = False
        Me.menuItem_COM11.Checked = False
        Me.menuItem_COM12.Checked = False
        Me.menuItem_COM13.Checked = False
        Me.menuItem_COM14.Checked = False
    End Sub

    ''' <summary>
    ''' Shows a fixed information box; it does not touch the reader or the menus.
    ''' </summary>
    Private Sub menuItem_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_About.Click
        ' // Show about box
        ' //

        MessageBox.Show("MICROSENSYS iID3000 PRO .Net sample code (VB/VS.Net2010) V2016-Nov", "Information")
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, so quitting also stops every timer and closes the reader interface
    ''' in Form_Main_FormClosing.
    ''' </summary>
    Private Sub menuItem_Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Quit.Click
        ' // Close application
        ' //

        Me.Close()
    End Sub

    ''' <summary>
    ''' Each port-type handler checks its own item, clears the other three and sets Reader.PortType.
    ''' None of them calls Driver_SetParameters or reopens the interface.
    ''' </summary>
    Private Sub menuItem_Serial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_Serial.Click

        ' // Port type
        ' //
        Me.menuItem_Serial.Checked = True
        Me.menuItem_BLUESPP.Checked = False
        Me.menuItem_CF.Checked = False
        Me.menuItem_USB.Checked = False
        Reader.PortType = PortTypes.Serial ' standard com port interface = 0
    End Sub

    ''' <summary>
    ''' Same pattern as menuItem_Serial_Click, selecting Bluetooth SPP.
    ''' </summary>
    Private Sub menuItem_BLUESPP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_BLUESPP.Click
        Me.menuItem_Serial.Checked = False
        Me.menuItem_BLUESPP.Checked = True
        Me.menuItem_CF.Checked = False
        Me.menuItem_USB.Checked = False
        Reader.PortType = PortTypes.Bluetooth_SPP ' BlueSPP CF card = 2
    End Sub

    ''' <summary>
    ''' Same pattern, selecting the CF/SD card port type.
    ''' </summary>
    Private Sub menuItem_CF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_CF.Click
        Me.menuItem_Serial.Checked = False
        Me.menuItem_BLUESPP.Checked = False
        Me.menuItem_CF.Checked = True
        Me.menuItem_USB.Checked = False
        Reader.PortType = PortTypes.CF_or_SD ' Compact Flash CF card = 1
    End Sub

    ''' <summary>
    ''' Same pattern, selecting USB, which is also the type chosen at start-up.
    ''' </summary>
    Private Sub menuItem_USB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_USB.Click
        Me.menuItem_Serial.Checked = False
        Me.menuItem_BLUESPP.Checked = False
        Me.menuItem_CF.Checked = False
        Me.menuItem_USB.Checked = True
        Reader.PortType = PortTypes.USB
    End Sub

    ''' <summary>
    ''' Interface handlers follow the same pattern: check one item, clear the other two and store
    ''' InterfaceType without reopening the port.
    ''' </summary>
    Private Sub menuItem_125_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_125.Click
        ' // Interface type
        ' //

        Me.menuItem_125.Checked = True
        Me.menuItem_868.Checked = False
        Me.menuItem_1356.Checked = False
        Reader.InterfaceType = InterfaceTypes.Interface_125kHz
    End Sub

    ''' <summary>
    ''' Selects the 13.56 MHz interface and clears the 125 kHz and 868 MHz items.
    ''' </summary>
    Private Sub menuItem_1356_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_1356.Click
        Me.menuItem_125.Checked = False
        Me.menuItem_868.Checked = False
        Me.menuItem_1356.Checked = True
        Reader.InterfaceType = InterfaceTypes.Interface_1356MHz
    End Sub

    ''' <summary>
    ''' Selects the 868 MHz interface, the type set in InitSettings_AndReader.
    ''' </summary>
    Private Sub menuItem_868_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_868.Click
        Me.menuItem_125.Checked = False
        Me.menuItem_1356.Checked = False
        Me.menuItem_868.Checked = True
        Reader.InterfaceType = InterfaceTypes.Interface_868MHz
    End Sub

    ''' <summary>
    ''' Each protocol handler checks its own item and clears the other three, so exactly one
    ''' protocol item is checked after any click.
    ''' </summary>
    Private Sub menuItem_protocol3000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_protocol3000.Click
        ' // Protocol
        ' //

        Me.menuItem_protocol3000.Checked = True
        Me.menuItem_protocolCAEN.Checked = False
        Me.menuItem_protocolV4.Checked = False
        Me.menuItem_protocolLEGIC.Checked = False
        Reader.ProtocolType = ProtocolTypes.Protocol_Transparent
    End Sub

    ''' <summary>
    ''' Selects the V4 protocol, the one InitSettings_AndReader starts with.
    ''' </summary>
    Private Sub menuItem_protocolV4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_protocolV4.Click
        Me.menuItem_protocol3000.Checked = False
        Me.menuItem_protocolCAEN.Checked = False
        Me.menuItem_protocolV4.Checked = True
        Me.menuItem_protocolLEGIC.Checked = False
        Reader.ProtocolType = ProtocolTypes.Protocol_iID_interface_prot_V4
    End Sub

    ''' <summary>
    ''' This handler is the only place the LEGIC item gets checked; InitSettings_AndReader never
    ''' checks it.
    ''' </summary>
    Private Sub menuItem_protocolLEGIC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_protocolLEGIC.Click
        Me.menuItem_protocol3000.Checked = False
        Me.menuItem_protocolCAEN.Checked = False
        Me.menuItem_protocolV4.Checked = False
        Me.menuItem_protocolLEGIC.Checked = True
        'memorize protocol type
        Reader.ProtocolType = ProtocolTypes.Protocol_LEGiC
    End Sub

    ''' <summary>
    ''' Selects the CAEN protocol and clears the other three items.
    ''' </summary>
    Private Sub menuItem_protocolCAEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_protocolCAEN.Click
        Me.menuItem_protocol3000.Checked = False
        Me.menuItem_protocolCAEN.Checked = True
        Me.menuItem_protocolV4.Checked = False
        Me.menuItem_protocolLEGIC.Checked = False
        Reader.ProtocolType = ProtocolTypes.Protocol_CAEN_C5
    End Sub

    ''' <summary>
    ''' Each COM handler passes its own sender on, so InitializeInterface reads the port name from
    ''' the item that was clicked.
    ''' </summary>
    Private Sub menuItem_COM1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM1.Click
        ' // memorize current port name
        ' //

        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM2.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM3.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM4.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM5.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM6.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM7.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM8.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM9.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM10.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM11.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM12.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM13.Click
        Call Me.InitializeInterface(sender)
    End Sub

    Private Sub menuItem_COM14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItem_COM14.Click
        Call Me.InitializeInterface(sender)
    End Sub

    ''' <summary>
    ''' Runs only while Timer_CheckReader is enabled. It is off while a read is in progress and
    ''' after a failed COM switch.
    ''' </summary>
    Private Sub Timer_CheckReader_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_CheckReader.Tick

        ' // Check if there is a reader connected to this port
        ' //

        ' Is the reader connected ? (Returns 0 if disconnected)
        ' --> updates Reader.Reader_Connected and Reader.Port_Initalized settings
        Reader.Reader_GetState()

        ' Is the port initalized and the reader connected ?
        If Reader.Port_Initialized = 1 And Reader.Reader_Connected = 1 Then
            ' Port open and Reader present, show ID
            StatusBar_Main.Text = String.Format("READER ID {0}, driver ver {1}.{2} present.", Reader.Reader_Id, Reader.Version_Main_Driver_Engine, Reader.Version_Sub_Driver_Engine)
        Else
            ' A closed port is closed and reopened on every tick until Port_Initialized reads 1.
            ' Only then does the "re-initialized" text replace "Port not valid!".
            If Reader.Port_Initialized = 0 Then
                ' Port closed, try to open it again
                StatusBar_Main.Text = "Port not valid!"
                Reader.Reader_CloseInterface()
                Reader.Reader_OpenInterface()
                ' port accessible again ?
                If Reader.Port_Initialized = 1 Then
                    StatusBar_Main.Text = "Port re-initialized!"
                End If
            Else
                ' No Reader but port alive
                StatusBar_Main.Text = (String.Format("No READER connected, driver ver {0}.{1} ready.", Reader.Version_Main_Driver_Engine, Reader.Version_Sub_Driver_Engine))
            End If
        End If
        ' Repaints the status bar at once, so the new text shows even while the UI thread is busy
        ' with the next reader call.
        StatusBar_Main.Refresh()
    End Sub

#End Region

#Region "Application ReadWrite Text handler"

    ''' <summary>
    ''' Copies the DimGray given to tabPage_TextDemo in the constructor onto panel_ReadWrite each
    ''' time the selected tab changes.
    ''' </summary>
    Private Sub tabControl_Main_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabControl_Main.SelectedIndexChanged
        ' clear background colors
        ' in order to avoid stealing the read/write textbox backgroundcolor as well
        ' the textbox background colors have to be reapplied by tab page

        Me.panel_ReadWrite.BackColor = Me.tabPage_TextDemo.BackColor
        ' iid tab is already correctly colored
    End Sub

#End Region

#Region "iID tag - Scan, Read and Write"

    ''' <summary>
    ''' Starts a fresh read: the list box, uidlist, counterspointer and every counter element go
    ''' back to empty or zero, so results from the previous read are not mixed in.
    ''' </summary>
    Private Sub button_ReadTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_ReadTag.Click
        ' start reading the tag 

        ' reset counter and finished flag
        Me.listBox_UID.Items.Clear()
        uidlist.Clear()
        counterspointer = 0
        For CntIdx = 0 To (counters.Length - 1)
            ' init counter array to 0 
            counters(CntIdx) = 0
        Next

        ' Clears a True left by an earlier Cancel click before the new scan starts.
        cancelread = False

        ' disable reader timer (else interface locks)
        Timer_CheckReader.Enabled = False

        ' start scan timer (when scan done, read UII timer is started)
        Timer_Scan.Enabled = True
    End Sub

    ''' <summary>
    ''' Only raises the flag; no timer is disabled here, and Timer_CheckReader stays off until other
    ''' code enables it again.
    ''' </summary>
    Private Sub button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Cancel.Click
        ' Cancel continous read, pressing again
        cancelread = True
    End Sub

#End Region

End Class
End Namespace
