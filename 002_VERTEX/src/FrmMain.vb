' Holds the designer-managed half of the main window: control fields for three data grids, combo
' boxes, buttons, labels, a progress bar, a menu strip and panels, plus plain fields with Decimal
' counters, string-keyed dictionaries, a string list and flags. Dispose releases the designer
' container before passing control to the base form. The constructor calls InitializeComponent.
' The control fields are declared without New, so they stay Nothing until that call assigns them.
' The SQLite import lets that library's types be written by short name here.
Imports System.Data.SQLite

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's own cleanup run even if disposing the container
        ' throws.
        Try
            ' components stays Nothing when no component needed a container. A False disposing
            ' comes from the finalizer path, where other managed objects must not be touched, so
            ' both cases skip the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call disposes the form's window handle and child controls, and it runs on
            ' both the True and False paths.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning a new control to one of them
    ''' detaches handlers from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents cbDt As System.Windows.Forms.ComboBox
    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents butDeba As System.Windows.Forms.Button
    Friend WithEvents lbRes As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents dg2 As System.Windows.Forms.DataGridView
    Friend WithEvents cb As System.Windows.Forms.ComboBox
    Friend WithEvents pBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lbRes2 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lbSts As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents butPat As System.Windows.Forms.Button
    Friend WithEvents dgNSS As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' These five column objects are kept as fields so that code can address the columns directly
    ''' instead of by index or name.
    ''' </summary>
    Friend WithEvents nRIDU As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents nN4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents nN4R As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents nN5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents nN5R As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents JRAVANJToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sMenu1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sMenu2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbAN As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    ''' <summary>
    ''' Column fields prefixed c, and those prefixed d further down, are separate column sets. Each
    ''' column belongs to only one grid.
    ''' </summary>
    Friend WithEvents cRID_U As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cJo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cRNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cSD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cEW As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cWBan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cUBan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cKettoNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cBaName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cJockyNm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cChaku As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cTNinki As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cOz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cCP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cRank As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cTan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cFk As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cIjoCd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cJSok As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cS01 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cS02 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cSum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cJken As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cJOR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cSort1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cFlg As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cChg As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cJk1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cJk2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cJk3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pn As System.Windows.Forms.Panel
    Friend WithEvents butStop As System.Windows.Forms.Button
    Friend WithEvents lbSts2 As System.Windows.Forms.Label
    Friend WithEvents lbSts3 As System.Windows.Forms.Label
    Friend WithEvents lbFTeki As System.Windows.Forms.Label
    Friend WithEvents lbTTeki As System.Windows.Forms.Label
    Friend WithEvents lbFKai As System.Windows.Forms.Label
    Friend WithEvents lbTKai As System.Windows.Forms.Label
    Friend WithEvents MMenu2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SMenu3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dRID_U As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dJo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dRNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dWBan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dUBan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dBaName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dJcName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dJk1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dJk2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dJk3 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' This is a button column. A click on it reaches its grid as a CellContentClick or CellClick
    ''' event, not as a Button Click event.
    ''' </summary>
    Friend WithEvents dMei As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents dKm1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dKm2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dKm3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dNinki As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dOz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dChaku As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dRes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dTan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dFk As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dCPR As System.Windows.Forms.DataGridViewTextBoxColumn


    ''' <summary>
    ''' Decimal keeps these sums exact in base ten. Every counter starts at zero, and dividing a
    ''' Decimal by zero throws DivideByZeroException, so a ratio such as tSum / tCnt fails until
    ''' tCnt has been raised.
    ''' </summary>
    Dim yCnt As Decimal = 0
    Dim tSum As Decimal = 0
    Dim fSum As Decimal = 0
    Dim tCnt As Decimal = 0
    Dim fCnt As Decimal = 0


    ''' <summary>
    ''' This is a second, independent set of the same five totals. Updating one set never changes
    ''' the other.
    ''' </summary>
    Dim yCnt2 As Decimal = 0
    Dim tSum2 As Decimal = 0
    Dim fSum2 As Decimal = 0
    Dim tCnt2 As Decimal = 0
    Dim fCnt2 As Decimal = 0

    ''' <summary>
    ''' This flag starts as False when the form is created.
    ''' </summary>
    Dim NoMsg As Boolean = False

    ''' <summary>
    ''' These are three separate String-to-Integer maps. Add throws on a repeated key, while
    ''' assigning through the indexer overwrites the stored value. Keys compare case-sensitively by
    ''' default.
    ''' </summary>
    Dim dicJiku1 As New Dictionary(Of String, Integer)
    Dim dicJiku2 As New Dictionary(Of String, Integer)
    Dim dicJiku3 As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' This flag starts as False.
    ''' </summary>
    Dim Ikka As Boolean = False

    ''' <summary>
    ''' In Visual Basic, field initializers such as the New Dictionary fields run before this body.
    ''' So every dictionary and the list already exist when InitializeComponent runs.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' These ten Public Decimal maps form five pairs, a plain name and an R-suffixed name. Any code
    ''' holding the form can read or change them.
    ''' </summary>
    Public N1 As New Dictionary(Of String, Decimal)
    Public N1R As New Dictionary(Of String, Decimal)
    Public N2 As New Dictionary(Of String, Decimal)
    Public N2R As New Dictionary(Of String, Decimal)
    Public N3 As New Dictionary(Of String, Decimal)

    Public N3R As New Dictionary(Of String, Decimal)

    Public N4 As New Dictionary(Of String, Decimal)
    Public N4R As New Dictionary(Of String, Decimal)

    Public N5 As New Dictionary(Of String, Decimal)
    Public N5R As New Dictionary(Of String, Decimal)


    ''' <summary>
    ''' A List accepts duplicate strings and keeps them in insertion order.
    ''' </summary>
    Dim lsNG As New List(Of String)

    ''' <summary>
    ''' The array has no size and no initializer, so it is Nothing until assigned. Reading Length
    ''' before then throws NullReferenceException.
    ''' </summary>
    Dim param() As String
    ''' <summary>
    ''' With no initializer, this Boolean starts as False.
    ''' </summary>
    Dim StopF As Boolean
End Class
