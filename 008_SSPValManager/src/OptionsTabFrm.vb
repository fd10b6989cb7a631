' Holds the designer half of a partial Windows Forms class for setting device options. It disposes
' the form's component container and declares the form's state: the selected interface index,
' bezel colour and flash flags, and lists of text boxes. It also declares two events that reuse
' delegate types from the options functions class.
Imports System.ComponentModel

Imports SSPDevice
Imports MELMELINComms
Imports SharedUtils
Imports ISOCurrency


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OptionsTabFrm
    Inherits System.Windows.Forms.Form
    'Form used to control setting options for a device

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure base disposal still runs even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on explicit disposal (disposing True), not on the
            ' finalizer path, and is skipped when no container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Variables"

    Private _currentlySelectedInterfaceIndex As Integer
    Private _reloadVariablesOnEnter As Boolean

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this object, and assigning a new instance moves
    ''' those bindings to it.
    ''' </summary>
    Friend WithEvents optionsTabFunctions As ZALTARO_Interface.OptionsTabFunctions

    Private _setOptionsInDLL As ZALTARO_Interface.SetOptionsInDLL

    'Implementation of settings for the RGB bezel colour
    Public _currentBezels As ZALTARO_Interface.Bezels
    Private userChgedColour As Boolean

    Private runONCE, iONLYrunONCE As Boolean
    ''' <summary>
    ''' This flag is Shared, so every instance of the form reads and writes the same value.
    ''' </summary>
    Public Shared stopFlash As Boolean = False

    Private prevRadio As ZALTARO_Interface.BezelType

    'Form object variables
    Private uiSSPKey As String

    'Form invalid parameter

    Private _listeSSPTextBoxes As List(Of TextBox)

    Private _listccTDESTextBoxes As List(Of TextBox)
    Private _listccTDefaultTextBoxes As List(Of TextBox)
    Private _listccTUserTextBoxes As List(Of TextBox)

    Private isBezCntlsHidden As Boolean
    Private isBezRainb As Boolean
    Public isEnableBezelDefault As Boolean
    Public isDisableBezelDefault As Boolean

    ''' <summary>
    ''' Like stopFlash, these flags are Shared across all instances and start False.
    ''' </summary>
    Public Shared ifNotFlashTest As Boolean = False
    Public Shared flashIsOn As Boolean = False
#End Region

#Region "Custom Events"

    ''' <summary>
    ''' The event reuses an existing delegate type, so its subscribers must match that handler's
    ''' signature.
    ''' </summary>
    Public Event e_DisconnectEvent As ZALTARO_Interface.OptionsTabFunctions.e_DisconnectEventEventHandler

    Public Event e_OptionSetSuccess As ZALTARO_Interface.OptionsTabFunctions.e_OptionSetSuccessEventHandler

#End Region

End Class
