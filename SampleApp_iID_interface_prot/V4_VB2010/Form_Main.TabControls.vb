' Declares the controls of the main form's tab control as WithEvents fields, grouped by tab page:
' identification, text demo, block read/write, ISO UHF, ISO 18000 read/write and settings.
' WithEvents lets methods of the class bind to these controls' events through Handles clauses.
' Each field is Nothing until a control instance is assigned to it, so any code that touches these
' fields earlier will fail.
Namespace SampleApp_iID_interface_prot.V4_VB2010
Partial Public Class Form_Main
    Inherits Form

    ''' <summary>
    ''' Assigning a new control to a WithEvents field moves its Handles-bound handlers from the old
    ''' instance to the new one, so replacing a control must go through the field.
    ''' </summary>
    Private WithEvents tabControl_Main As TabControl
    Private WithEvents tabPage_Identify As TabPage
    Private WithEvents listBox_UID As ListBox
    Private WithEvents panel_TopIdentify As Panel
    Private WithEvents button_ReadTag As Button
    Private WithEvents checkBox_FilterUID As CheckBox
    Private WithEvents button_Cancel As Button
    Private WithEvents tabPage_TextDemo As TabPage
    Private WithEvents Edit_TextDemo As TextBox
    Private WithEvents panel_TopTextDemo As Panel
    Private WithEvents button_WriteText As Button
    Private WithEvents panel_ReadWrite As Panel
    Private WithEvents button_CancelText As Button
    Private WithEvents button_ReadText As Button
    Private WithEvents tabPage_ReadWrite As TabPage
    Private WithEvents Edit_RW As TextBox
    Private WithEvents panel_TopRW As Panel
    Private WithEvents label1 As Label
    Private WithEvents button_CancelRW As Button
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so code that uses the block, address and byte-count values
    ''' must convert them to integer types.
    ''' </summary>
    Private WithEvents numeric_Block As NumericUpDown
    Private WithEvents panel_RW As Panel
    Private WithEvents label2 As Label
    Private WithEvents numeric_Addr As NumericUpDown
    Private WithEvents button_Write As Button
    Private WithEvents label3 As Label
    Private WithEvents button_Read As Button
    Private WithEvents numeric_Bytes As NumericUpDown
    Private WithEvents tabPage_IsoUHF As TabPage
    Private WithEvents listBox_UIIs As ListBox
    Private WithEvents panel_TopIsoUhf As Panel
    Private WithEvents label_SelectInfoText As Label
    Private WithEvents button_CancelUIIs As Button
    Private WithEvents button_ReadUIIs As Button
    Private WithEvents button_getAFI As Button
    Private WithEvents button_setAFI As Button
    Private WithEvents textBox_AFI As TextBox
    Private WithEvents label4 As Label
    Private WithEvents checkBox_FilterAFI As CheckBox
    ''' <summary>
    ''' These controls form the ISO 18000 read/write page, with the selected EPC label, a hex data
    ''' box and a result box.
    ''' </summary>
    Private WithEvents tabPage_18000RW As TabPage
    Private WithEvents panel_Cmd As Panel
    Private WithEvents button_iso18000_write As Button
    Private WithEvents button_iso18000_read As Button
    Private WithEvents label_selectedEPC As Label
    Private WithEvents Button_iso18000_6_c_read_epc_gen2 As Button
    Private WithEvents panel_Data As Panel
    Private WithEvents label_Result As Label
    Private WithEvents textBox_ISO18000RW_Result As TextBox
    Private WithEvents label_Data As Label
    Private WithEvents textBox_HexData As TextBox
    Private WithEvents panel_address As Panel
    Private WithEvents label_page As Label
    ''' <summary>
    ''' The page, address and count inputs also return Decimal values, limited by each control's
    ''' Minimum and Maximum.
    ''' </summary>
    Private WithEvents numericUpDown_page As NumericUpDown
    Private WithEvents label_address As Label
    Private WithEvents numericUpDown_address As NumericUpDown
    Private WithEvents label_count As Label
    Private WithEvents numericUpDown_count As NumericUpDown
    Private WithEvents tabPage_Settings As TabPage
    Private WithEvents label_Timeout As Label
    Private WithEvents numericUpDown_Timeout As NumericUpDown
    Private WithEvents panel_System As Panel
    ''' <summary>
    ''' The checkboxes on the settings page expose their state through Checked, which code reads
    ''' when it applies the settings.
    ''' </summary>
    Private WithEvents checkBox_LegicFS As CheckBox
    Private WithEvents checkBox_ISO14443B_Enable As CheckBox
    Private WithEvents checkBox_ISO14443A_Enable As CheckBox
    Private WithEvents checkBox_LEGIC_Enable As CheckBox
End Class
End Namespace
