Option Strict On

Imports TradeBaseClasses.PricesPackage
Imports DbData.Configuration
Imports Nevron.UI.WinForm.Docking

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmInstrumentAttributes
    Inherits Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True only when Dispose is called from code, not from the
        ' finalizer, so the components container is released only on that path. It stays Nothing
        ' when no component was added to it, which is why it is checked.
        If disposing AndAlso components IsNot Nothing Then
            ' Releases every component registered in the container in one call, so members added
            ' to it need no separate release here.
            components.Dispose()
        End If
        ' The base form is disposed after the container, and on both paths, so Utilities.BaseForm
        ' can finish its own cleanup even when the container was never created.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' There are two separate use-theme check boxes, one for instruments and one for news, each
    ''' with its own field and events.
    ''' </summary>
    Friend WithEvents cbxUseThemeInstruments As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbxNewsUseTheme As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents ColorCtrlBuy As OurControls.ColorCtrl
    Friend WithEvents ColorCtrlSell As OurControls.ColorCtrl
    ''' <summary>
    ''' Despite the ColorCtrl prefix, these two are Nevron NColorButton controls rather than
    ''' OurControls.ColorCtrl. Code that handles every ColorCtrl field alike must allow for the
    ''' different type and events.
    ''' </summary>
    Friend WithEvents ColorCtrlText As Nevron.UI.WinForm.Controls.NColorButton
    Friend WithEvents ColorCtrlBorder As Nevron.UI.WinForm.Controls.NColorButton
    ''' <summary>
    ''' A Nevron combo box, so its item and selection API is Nevron's, not the standard ComboBox's.
    ''' </summary>
    Friend WithEvents cbxWindowFrame As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents lblWindowFrame As System.Windows.Forms.Label
    Friend WithEvents ColorCtrlBGSelected As OurControls.ColorCtrl
    Friend WithEvents lblSelectedBackgroundColor As System.Windows.Forms.Label
    Friend WithEvents lblOneClick As System.Windows.Forms.Label
    Friend WithEvents ColorCtrlOneClick As OurControls.ColorCtrl
    Friend WithEvents TableLayoutPanelInstruments As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelSize As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ColorDialog2 As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' The chart colours use NColorButton controls, while the blotter, profit/loss and long/short
    ''' colours use plain NButton controls. The two groups expose colour choice through different
    ''' control types.
    ''' </summary>
    Friend WithEvents btnChartBGColor As Nevron.UI.WinForm.Controls.NColorButton
    Friend WithEvents btnChartBGColor2 As Nevron.UI.WinForm.Controls.NColorButton
    Friend WithEvents btnChartFGColor As Nevron.UI.WinForm.Controls.NColorButton
    Friend WithEvents btnChartGridColor As Nevron.UI.WinForm.Controls.NColorButton
    Friend WithEvents btnChartUpTickColor As Nevron.UI.WinForm.Controls.NColorButton
    Friend WithEvents btnChartDownTickColor As Nevron.UI.WinForm.Controls.NColorButton
    ''' <summary>
    ''' The field name says CurrencyItemCtrl but the type is OurForms.CurrencyCtrl. Search by type
    ''' when looking for this control.
    ''' </summary>
    Friend WithEvents CurrencyItemCtrl1 As OurForms.CurrencyCtrl

#Region " Constants Member Variables "
#End Region

#Region " Enums "
#End Region

#Region " Member Variables "

    ''' <summary>
    ''' In VB.NET a declaration like Dim a, b As T gives both names type T, so both offer and bid
    ''' fields are NFillInfo. Dim at class level makes them private to this class. They hold no
    ''' value until code assigns them.
    ''' </summary>
    Dim _offerDefaultClr, _bidDefaultClr As Nevron.UI.WinForm.Controls.NFillInfo
    ''' <summary>
    ''' Same pattern as the offer and bid pair: both even and odd background fields are private
    ''' NFillInfo fields, unset until assigned.
    ''' </summary>
    Dim _backGroundEvenClr, _backGroundOddClr As Nevron.UI.WinForm.Controls.NFillInfo
    ''' <summary>
    ''' A private per-instance flag. As a Boolean field it starts as False on every new form
    ''' instance, so it is True only after code sets it.
    ''' </summary>
    Dim _justOpened As Boolean
    ''' <summary>
    ''' A private Nevron NUIPalette reference, unset until assigned.
    ''' </summary>
    Dim _palette As Nevron.UI.WinForm.Controls.NUIPalette

#End Region

#Region " Events Delegates "

    ''' <summary>
    ''' Declared with an explicit delegate type, so handlers must match
    ''' WhiteLabelChangeEventEventHandler's signature. Subscribers attach with AddHandler or
    ''' Handles. A RaiseEvent with no subscribers does nothing and raises no error.
    ''' </summary>
    Public Event WhiteLabelChangeEvent As WhiteLabelChangeEventEventHandler

#End Region
End Class
