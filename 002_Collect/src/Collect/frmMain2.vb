' Defines the main window of the Collect application as a Windows Forms form. Its fields hold the
' window's parts: a classic main menu with file, find, reports, setup, tools, debug and help
' items, a toolbar, a status bar with panels, panels split by a splitter, a list box, image lists,
' print and file dialogs, and two timers. Each control field is declared WithEvents, so methods of
' this partial class can bind to its events with Handles clauses. The constructor must build the
' controls before anything else touches them, and Dispose releases the designer's component
' container. Private fields after the controls hold the form's working state: a DataRecord, page
' and field counters, a mode string, and name and index values.
Option Strict On
Option Explicit On

Imports System
Imports System.Drawing.Printing
Imports System.Windows.Forms


Namespace Collect

Partial Public Class frmMain2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the base Form first, then calls InitializeComponent to create and lay out the
    ''' controls, so the WithEvents fields are set before any code on this form uses them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True only on an explicit Dispose call, not during finalization, so
        ' the managed components are released only in that case.
        If disposing Then
            ' components stays Nothing when no part of the form needed the container, so it is
            ' checked before it is disposed.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Called whatever the value of disposing, so the base Form always gets to release its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' As WithEvents fields, these can be the target of Handles clauses. Reassigning one of them
    ''' unhooks those handlers from the old control and hooks them to the new one.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenDb As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFirstItem As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreviousItem As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNextItem As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLastItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectPrinter As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFind As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFindAnything As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFindDialog As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearSearch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDetailedReport As System.Windows.Forms.MenuItem
    Friend WithEvents imgList100by100 As System.Windows.Forms.ImageList
    Friend WithEvents mnuReports001 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports002 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports003 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports004 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports005 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports006 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports007 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports008 As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbarCancelTop As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuReports009 As System.Windows.Forms.MenuItem
    Friend WithEvents tbarSaveTop As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuReports010 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports011 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports012 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports013 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports014 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports015 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports016 As System.Windows.Forms.MenuItem
    Friend WithEvents lstItem As System.Windows.Forms.ListBox
    Friend WithEvents mnuReports017 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports018 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports019 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports020 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetupReportDialog As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBackup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRestore As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRebuildIndex As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditDefFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStartOver As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDebug As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateRandomData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpContents As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents timerDebug As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents tbarAdd As System.Windows.Forms.ToolBarButton
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuSetupItems As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetPassword As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents imgList24by24 As System.Windows.Forms.ImageList
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbarEdit As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents tbarRefresh As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlGlobal As System.Windows.Forms.Panel
    Friend WithEvents pnlWork As System.Windows.Forms.Panel
    Friend WithEvents pnlListBox As System.Windows.Forms.Panel
    Friend WithEvents tbarLast As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbarNext As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbarPrev As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbarFirst As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbarPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbarCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuUpgrade As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSepUpgrade As System.Windows.Forms.MenuItem
    Friend WithEvents tbarDelete As System.Windows.Forms.ToolBarButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared with Dim at class level, so this and the following fields are Private to the form.
    ''' dr starts as Nothing and must be assigned before any member of it is read.
    ''' </summary>
    Dim dr As DataRecord
    ''' <summary>
    ''' Starts at -1, while CurrentFieldNumber and MaxPage start at 0, so its first value differs
    ''' from those of the other page counters.
    ''' </summary>
    Dim PageLoading As Integer = -1
    Dim CurrentFieldNumber As Integer = 0
    ''' <summary>
    ''' Since MaxPage is a highest index and not a count, a fields array with five entries (indices
    ''' 0 to 4) gives MaxPage = 4. Loops over the fields must therefore run To MaxPage inclusive.
    ''' </summary>
    Dim MaxPage As Integer = 0 'Max Page is both the maximum page in the dr and the highest indexed field in the fields array

    ''' <summary>
    ''' mode, LastName and NewName are reference-type strings with no initializer, so each starts as
    ''' Nothing and not as an empty string.
    ''' </summary>
    Dim mode As String
    Dim LastName As String
    Dim NewName As String

    ''' <summary>
    ''' Integer fields with no initializer. Both start at 0.
    ''' </summary>
    Dim LastIndex As Integer
    Dim ShowCurrentPageCount As Integer

End Class
End Namespace
