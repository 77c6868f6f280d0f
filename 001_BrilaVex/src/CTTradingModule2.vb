' Declares the fields of a partial Windows Forms form: Guna and grid column controls marked
' WithEvents, Guna scroll helpers for panels and a grid, several DataTables, and values recording
' a selected symbol, an early-days count, a domestic flag and an exchange code.
Imports System.Net.Http
Imports System.Net.WebSockets
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CTTradingModule2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events through Handles
    ''' clauses, and assigning a new instance to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Btn_Del_exchangeCode As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2ImageButton1 As Guna.UI2.WinForms.Guna2ImageButton
    ''' <summary>
    ''' The order of these column fields does not set the order in which a grid shows its columns.
    ''' </summary>
    Friend WithEvents Column59 As DataGridViewTextBoxColumn
    Friend WithEvents Column62 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn47 As DataGridViewTextBoxColumn
    Friend WithEvents Column61 As DataGridViewTextBoxColumn
    Friend WithEvents Column60 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn48 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn49 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn50 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn51 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewImageColumn5 As DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn7 As DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn6 As DataGridViewImageColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents TB_SerachSymb As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Guna2CheckBox1 As Guna.UI2.WinForms.Guna2CheckBox
    Friend WithEvents Cmb_Broker_Acc As Guna.UI2.WinForms.Guna2ComboBox

    '' === 無閃滾動施工 ======
    Private ScrollBarsInitialized As Boolean

    ''' <summary>
    ''' Each helper field stays Nothing until an instance is assigned.
    ''' </summary>
    Private vScrollHelper_Module As Guna.UI2.WinForms.Helpers.PanelScrollHelper
    Private hScrollHelper_Symb As Guna.UI2.WinForms.Helpers.PanelScrollHelper
    Private vScrollHelper_Settlement As Guna.UI2.WinForms.Helpers.DataGridViewScrollHelper


    Private dt_Settlement As DataTable '--> 結算日設定絲帶陣列容列
    Private dt_FProduct As DataTable '--> 模組下單期貨選擇絲帶陣列容列
    Private dt_FFProduct As DataTable '--> 模組下單換倉選擇絲帶陣列容列
    Private dt_OFSettlementList As DataTable

    Private SelectSymb As String
    ''' <summary>
    ''' Starts as False, and PreviousEarlyDays below starts at 0, until assigned.
    ''' </summary>
    Private SuppressEarlyDaysUpdate As Boolean
    Private PreviousEarlyDays As Integer
    ''' <summary>
    ''' Nullable, so it starts as Nothing, a third state apart from True and False; in Visual Basic,
    ''' comparing Nothing with a Boolean gives Nothing rather than False.
    ''' </summary>
    Private lastIsDomestic As Boolean?
    ''' <summary>
    ''' Starts as Nothing; the Visual Basic = operator treats Nothing as equal to an empty string.
    ''' </summary>
    Private lastExchangeCode As String


    '--> 無限回合下單;
End Class
