Partial Class Form_Main
    Inherits System.Windows.Forms.Form


    Private WithEvents checkBox_ICodeUID_Enable As System.Windows.Forms.CheckBox
    Private WithEvents checkBox_ARIO_Enable As System.Windows.Forms.CheckBox
    Private WithEvents checkBox_iIDG_Enable As System.Windows.Forms.CheckBox
    Private WithEvents checkBox_iIDD_Enable As System.Windows.Forms.CheckBox
    Private WithEvents checkBox_iIDL_Enable As System.Windows.Forms.CheckBox
    Private WithEvents checkBox_ISO15693_Enable As System.Windows.Forms.CheckBox
    Private WithEvents progressBar As System.Windows.Forms.ProgressBar
    Private WithEvents StatusBar_Main As System.Windows.Forms.StatusBar
    Private WithEvents mainMenu As System.Windows.Forms.MainMenu
    Private WithEvents menuItem1 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_About As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_Quit As System.Windows.Forms.MenuItem
    Private WithEvents menuItem2 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_PortType As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_Serial As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_BLUESPP As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_CF As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_USB As System.Windows.Forms.MenuItem
    Private WithEvents menuItem4 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_125 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_1356 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_868 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem5 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_protocol3000 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_protocolV4 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_protocolLEGIC As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_protocolCAEN As System.Windows.Forms.MenuItem
    Private WithEvents menuItem3 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM1 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM2 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM3 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM4 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM5 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM6 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM7 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM8 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM9 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM10 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM11 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM12 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM13 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_COM14 As System.Windows.Forms.MenuItem
    Private WithEvents menuItem_USBPort As System.Windows.Forms.MenuItem
    Private WithEvents Timer_Scan As System.Windows.Forms.Timer
    Private WithEvents Timer_CheckReader As System.Windows.Forms.Timer
    Private WithEvents Timer_Write As System.Windows.Forms.Timer
    Private WithEvents Timer_Read As System.Windows.Forms.Timer
    Private WithEvents Timer_WriteText As System.Windows.Forms.Timer
    Private WithEvents Timer_ReadText As System.Windows.Forms.Timer
End Class
