' Declares the state of a Windows Forms window for viewing vCard data: menu, toolbar and status
' controls, shared layout values, a colour palette, flags, the vCard stream it works on, and three
' events for listeners. The controls are held WithEvents so that handlers anywhere in the partial
' class can bind to them with Handles clauses. Dispose releases the designer's components
' container first and then hands off to the base form.
Option Explicit On

Imports vCardOrganizer.vCardDAL.vCard
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports vbBase.ColorHelper
Imports vbBase.PublicRoutines
Imports vCardOrganizer.strTranslation
Imports vCardOrganizer.General
Imports vCardOrganizer.vCardDAL


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marks Dispose as non-user code, so the debugger steps over it instead of stopping inside.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)

        ' Try/Finally makes MyBase.Dispose run even if disposing the components container throws,
        ' so the form's own cleanup is never skipped.
        Try
            ' disposing is False when the call comes from the finalizer, and managed objects must
            ' not be touched then. components stays Nothing when no designer component was ever
            ' created, so the check also avoids a null dereference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form releases its window handle and the controls in its Controls
            ' collection.
            MyBase.Dispose(disposing)
        End Try

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents on each control lets handler methods attach with Handles, and reassigning a field
    ''' moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents FormMenuStrip As MenuStrip
    Friend WithEvents FormToolStrip As ToolStrip
    Friend WithEvents StatusBar As StatusStrip
    Friend WithEvents pnlClient As Panel
    Friend WithEvents savFileDialog As SaveFileDialog
    Friend WithEvents ToolStripButtonSave As ToolStripButton
    Friend WithEvents ToolStripButtonRefresh As ToolStripButton
    Friend WithEvents ToolStripButtonDelete As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripButtonPrev As ToolStripButton
    Friend WithEvents ToolStripButtonNext As ToolStripButton
    Friend WithEvents lblPos As ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripButtonExit As ToolStripButton
    Friend WithEvents StatusMsg As ToolStripStatusLabel
    Friend WithEvents Rev As ToolStripStatusLabel
    Friend WithEvents Version As ToolStripStatusLabel
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuADR As ToolStripMenuItem
    Friend WithEvents mnuNew As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents mnuPageSetup As ToolStripMenuItem
    Friend WithEvents mnuPrint As ToolStripMenuItem
    Friend WithEvents mnuPrintPreview As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuClose As ToolStripMenuItem
    Friend WithEvents mnuSave As ToolStripMenuItem
    Friend WithEvents mnuSaveAs As ToolStripMenuItem
    Friend WithEvents mnuSplit As ToolStripMenuItem
    Friend WithEvents mnuCut As ToolStripMenuItem
    Friend WithEvents mnuCopy As ToolStripMenuItem
    Friend WithEvents mnuPaste As ToolStripMenuItem
    Friend WithEvents mnuDelete As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents mnuSelectAll As ToolStripMenuItem
    Friend WithEvents mnuLABEL As ToolStripMenuItem
    Friend WithEvents mnuBDAY As ToolStripMenuItem
    Friend WithEvents mnuTEL As ToolStripMenuItem
    Friend WithEvents mnuEMAIL As ToolStripMenuItem
    Friend WithEvents mnuTITLE As ToolStripMenuItem
    Friend WithEvents mnuORG As ToolStripMenuItem
    Friend WithEvents mnuROLE As ToolStripMenuItem
    Friend WithEvents mnuNOTE As ToolStripMenuItem
    Friend WithEvents mnuURL As ToolStripMenuItem
    Friend WithEvents mnuPHOTO As ToolStripMenuItem
    Friend WithEvents mnuLOGO As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripSeparator
    Friend WithEvents mnuCUSTOM As ToolStripMenuItem
    Friend WithEvents mnuDeleteSingle As ToolStripMenuItem
    Friend WithEvents mnuNICKNAME As ToolStripMenuItem
    Friend WithEvents ToolStripTextSearch As ToolStripTextBox
    Friend WithEvents ToolStripButtonSearch As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripButtonFirst As ToolStripButton
    Friend WithEvents ToolStripButtonLast As ToolStripButton
    Friend WithEvents mnuGoTo As ToolStripMenuItem
    Friend WithEvents mnuGoToIndex As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents mnuGoToFirst As ToolStripMenuItem
    Friend WithEvents mnuGoToPrev As ToolStripMenuItem
    Friend WithEvents mnuGoToNext As ToolStripMenuItem
    Friend WithEvents mnuGoToLast As ToolStripMenuItem
    Friend WithEvents ToolStripButtonConvert As ToolStripButton
    Friend WithEvents ToolsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuEraseEmptyEntries As ToolStripMenuItem
    Friend WithEvents mnuDeleteDuplicatesUIDs As ToolStripMenuItem
    Friend WithEvents mnuDeleteExactDuplicates As ToolStripMenuItem
    Friend WithEvents mnuMergeTelephoneNumbers As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripSeparator
    Friend WithEvents mnuApplyAll As ToolStripMenuItem
    Friend WithEvents mnuMergeBirthdate As ToolStripMenuItem

    ''' <summary>
    ''' These values are Public Shared, so a change made through one form is seen by every instance
    ''' and by other code that reads them.
    ''' </summary>
    Public Shared ClientTop As Long = 10
    Public Shared ClientStep As Long = 30
    Public Shared ClientStepSmall As Long = 10
    Public Shared ClientLeft As Long = 130
    ''' <summary>
    ''' One shared five-entry palette for all instances, so valid indices are 0 to 4.
    ''' Color.FromArgb(105,175,255) gives a fully opaque colour, because alpha defaults to 255.
    ''' </summary>
    Private Shared vColor As Color() = New Color() { Color.Blue,
                                                         Color.Green,
                                                         Color.Goldenrod,
                                                         Color.Magenta,
                                                         Color.FromArgb(105,175,255)
                                                       }
    ''' <summary>
    ''' Starts False for each new form instance.
    ''' </summary>
    Private bInternalUpdate As Boolean

    ''' <summary>
    ''' Public and Nothing until a caller assigns it, so any member that reads it needs an assigned
    ''' stream first.
    ''' </summary>
    Public vCardStream As vCardDAL.vCardStream

    ''' <summary>
    ''' Each event is typed by its own delegate, and listeners subscribe with AddHandler or Handles.
    ''' RaiseEvent with no subscribers does nothing.
    ''' </summary>
    Public Event UpdateItem As UpdateItemEventHandler

    Public Event StartSaving As StartSavingEventHandler

    Public Event EndSaving As EndSavingEventHandler

    ''' <summary>
    ''' Per-instance flag that starts False.
    ''' </summary>
    Private bGoToCloseHandler As Boolean

    ''' <summary>
    ''' Color is a structure, so both fields hold Color.Empty until they are assigned.
    ''' </summary>
    Private newSplitBoxColor As Color
    Private oldSplitBoxColor As Color

End Class
