' Part of the main form class: it disposes the designer's component container when the form is
' disposed, declares the user32 MessageBeep function for system sounds, and holds a few private
' fields used elsewhere in the class.
Imports System
Imports System.Collections.Generic
Imports System.Net.Sockets
Imports System.Threading
Imports microsensys.Tools
Imports microsensys.Tools.RFIDCodes
Imports microsensys.RFIDInterfaceDLL
Imports VB = Microsoft.VisualBasic


 
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer created no components, and it is only
            ' released on an explicit Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so the base form is still disposed if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The empty body is only a declaration; calls go to MessageBeep in user32, which returns False
    ''' on failure.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="MessageBeep")> _
         Public Shared Function MessageBeep(ByVal type As MessageBeepType) As Boolean
    End Function


#Region "Init local variables"


    Private i As Integer
    Private ergeb As Integer
    Private Strg As String

    Private cancelread As Boolean
#End Region

End Class
