' Declares the form's check boxes, progress bar, status bar, main menu items and seven Windows
' Forms timers as WithEvents fields of the partial Form_Main class. Because they are WithEvents,
' methods with Handles clauses naming these fields attach to whatever object each field currently
' holds. The imports bring the reader, connection and socket namespaces into scope for the whole
' partial class.
Imports microsensys.UHF
Imports microsensys.UHF.ISO18000_6C_C
Imports microsensys.Legic
Imports microsensys.PhReader
Imports microsensys.CDC
Imports microsensys.GenericHID
Imports microsensys.BluetoothSPP
Imports microsensys.BLE
Imports System.Threading
Imports ProcessConnection
Imports System.Net.Sockets
Imports microsensys.Utils

Namespace SampleApp_iID_interface_prot.V4_VB2010
    Partial Public Class Form_Main
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Assigning a new CheckBox to a WithEvents field detaches its Handles-bound handlers from
        ''' the old control and attaches them to the new one, so replacing a control keeps its
        ''' handlers.
        ''' </summary>
        Private WithEvents checkBox_ICodeUID_Enable As CheckBox
        Private WithEvents checkBox_ARIO_Enable As CheckBox

        Private WithEvents checkBox_iIDG_Enable As CheckBox
        Private WithEvents checkBox_iIDD_Enable As CheckBox
        Private WithEvents checkBox_iIDL_Enable As CheckBox
        Private WithEvents checkBox_ISO15693_Enable As CheckBox

        ''' <summary>
        ''' ProgressBar.Value must stay between Minimum and Maximum, or setting it throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Private WithEvents progressBar As ProgressBar
        Private WithEvents StatusBar_Main As StatusBar

        Private WithEvents mainMenu As MainMenu
        Private WithEvents menuItem1 As MenuItem
        Private WithEvents menuItem_About As MenuItem
        Private WithEvents menuItem_Quit As MenuItem
        Private WithEvents menuItem2 As MenuItem
        Private WithEvents menuItem_PortType As MenuItem
        Private WithEvents menuItem_Serial As MenuItem
        Private WithEvents menuItem_BLUESPP As MenuItem
        Private WithEvents menuItem_CF As MenuItem
        Private WithEvents menuItem_USB As MenuItem
        Private WithEvents menuItem4 As MenuItem
        Private WithEvents menuItem_125 As MenuItem
        Private WithEvents menuItem_1356 As MenuItem
        Private WithEvents menuItem_868 As MenuItem
        Private WithEvents menuItem5 As MenuItem
        Private WithEvents menuItem_protocol3000 As MenuItem
        Private WithEvents menuItem_protocolV4 As MenuItem
        Private WithEvents menuItem_protocolLEGIC As MenuItem
        Private WithEvents menuItem_protocolCAEN As MenuItem
        Private WithEvents menuItem3 As MenuItem
        ''' <summary>
        ''' Fourteen port items, COM1 through COM14, each held in its own field.
        ''' </summary>
        Private WithEvents menuItem_COM1 As MenuItem
        Private WithEvents menuItem_COM2 As MenuItem
        Private WithEvents menuItem_COM3 As MenuItem
        Private WithEvents menuItem_COM4 As MenuItem
        Private WithEvents menuItem_COM5 As MenuItem
        Private WithEvents menuItem_COM6 As MenuItem
        Private WithEvents menuItem_COM7 As MenuItem
        Private WithEvents menuItem_COM8 As MenuItem
        Private WithEvents menuItem_COM9 As MenuItem
        Private WithEvents menuItem_COM10 As MenuItem
        Private WithEvents menuItem_COM11 As MenuItem
        Private WithEvents menuItem_COM12 As MenuItem
        Private WithEvents menuItem_COM13 As MenuItem
        Private WithEvents menuItem_COM14 As MenuItem

        ''' <summary>
        ''' Windows Forms timers raise Tick on the UI thread through the message loop, so tick
        ''' handlers can touch controls directly, but a slow handler freezes the form and delays
        ''' further ticks.
        ''' </summary>
        Private WithEvents Timer_Scan As System.Windows.Forms.Timer
        Private WithEvents Timer_CheckReader As System.Windows.Forms.Timer
        Private WithEvents Timer_Write As System.Windows.Forms.Timer
        Private WithEvents Timer_Read As System.Windows.Forms.Timer
        Private WithEvents Timer_WriteText As System.Windows.Forms.Timer
        Private WithEvents Timer_ReadText As System.Windows.Forms.Timer
        Private WithEvents Timer_ScanUIIs As System.Windows.Forms.Timer
    End Class
End Namespace
