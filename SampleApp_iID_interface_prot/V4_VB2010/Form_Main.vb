' Declares part of the main form: secure read and write buttons, an access password box, a few
' private working fields, a user32 MessageBeep import with its sound types, and disposal of the
' designer's component container.
Imports microsensys.SystemHelper
Imports microsensys.DebugTools

Namespace SampleApp_iID_interface_prot.V4_VB2010
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form
    Private components As System.ComponentModel.IContainer

	Friend WithEvents button_iso18000_read_secure As System.Windows.Forms.Button
	Friend WithEvents button_iso18000_write_secure As System.Windows.Forms.Button
	Friend WithEvents TextBox_AccessPassword As System.Windows.Forms.TextBox
	Friend WithEvents Label_password As System.Windows.Forms.Label
	Friend WithEvents tabPage_EpcWrite As System.Windows.Forms.TabPage

	Private i As Integer
	Private ergeb As Integer
	Private Strg As String
	Private cancelread As Boolean

	''' <summary>
	''' The empty body never runs; calls go to the native MessageBeep, whose Boolean result reports
	''' success.
	''' </summary>
	<System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="MessageBeep")> _
	Public Shared Function MessageBeep(ByVal type As MessageBeepType) As Boolean
	End Function

#Region """PInvoke...."

	Public Enum MessageBeepType
		DefaultBeep = -1
		Ok = &H0
		ErrorBeep = &H10
		Question = &H20
		Warning = &H30
		Information = &H40
	End Enum

#End Region

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' Finally lets the base form dispose itself even if disposing the container throws.
		Try 
			' Components are released only on an explicit Dispose and only when a container
			' exists.
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

End Class
End Namespace
