' Declares the main window's menu items, toolbar buttons, print and save dialogs, and the state
' its handlers share: the open project, the current document table, its path, the document grid,
' the selection and the helper forms. Dispose releases the component container only on explicit
' disposal, then lets the base form clean up. The constructor calls InitializeComponent when the
' form is created.
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing.Printing


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when nothing was added to it, so the check avoids a
        ' NullReferenceException; when disposing is False (finalizer path) managed objects are
        ' left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Reached on every path, so the base Form releases its own resources whether or not
        ' components existed.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach handlers automatically whenever a control is assigned
    ''' to one of these fields.
    ''' </summary>
    Friend WithEvents ImportTextfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DocumentTitleContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FindInDocumentTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MemosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowEditMemoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewMemoToSelectedLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteMemoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AssignCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyProjectBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' A Private Const is fixed at compile time, so every use in this class shares one exact
    ''' string.
    ''' </summary>
    Private Const SELECTDOCSTRING As String = "---Select document---"
    ''' <summary>
    ''' Public, so code outside the form can read or replace the open project directly.
    ''' </summary>
    Public CurrentProject As Project
    Private CurrentDocument As DataTable

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string operations on it need no null check
    ''' before a path is set.
    ''' </summary>
    Private ProjectPath As String = ""

    ''' <summary>
    ''' Created together with the form; being WithEvents, its events can be handled here through
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents DocumentDGV As New DocumentDGV
    Private Selection As New Selection
    ''' <summary>
    ''' Starts as Nothing; its events reach this form only after an instance is assigned to the
    ''' field.
    ''' </summary>
    Private WithEvents MemoPopUpForm As MemoPopUpForm
    Private DocumentInfoForm As DocumentInfoForm
    Private CodeListForm As CodeListForm
    Private WithEvents ManageCategoriesForm As ManageCategoriesForm

    Private PrintDocumentDialog As New PrintDocumentDialog
    Private PrintColumns As New PrintColumns
    ''' <summary>
    ''' Holds Nothing until page settings are stored.
    ''' </summary>
    Private storedPageSettings As PageSettings


    'Events
    Public Event CodeChange As CodeChangeEventHandler

    ''' <summary>
    ''' InitializeComponent runs first, before any other work in the constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
