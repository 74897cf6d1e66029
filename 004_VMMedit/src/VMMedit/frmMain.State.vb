' Sets up the main form's construction and disposal, and holds its per-instance state: flags,
' counters, a background worker and a timer. New builds the designer controls, and Dispose
' releases them before disposing the base form.
Option Strict Off
Imports ABX.VideoPlayer
Imports System.Math
Imports Infragistics.Win
Imports System.ComponentModel
Imports System.Threading

Namespace VMMedit
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose; when called with Disposing
            ' False, they are skipped.
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so the base form is disposed even if releasing the components throws.
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer

#End Region

    Private bEnding As Boolean = False
    Private IsError As Boolean = False
    Private iPlayCount As Integer = 0
    Private bMutePlayer As Boolean = True
    Public bGridLocked As Boolean = True
    Private iTrackCount As Integer = 0
    Private bBlockFilter As Boolean = False
    Private bWorkerBusy As Boolean = False
    Private bRequestPending As Boolean = False
    Private bUseGrouping As Boolean = False
    Private bUseRegEx As Boolean = False
    ''' <summary>
    ''' Field initializers run right after MyBase.New and before InitializeComponent, so each form
    ''' gets its own worker before any control exists.
    ''' </summary>
    Private bgwData As BackgroundWorker = New BackgroundWorker
    ''' <summary>
    ''' WithEvents lets Handles clauses attach to this timer's Tick, raised every 400 milliseconds
    ''' once started.
    ''' </summary>
    Private WithEvents tmrAutoWidth As System.Windows.Forms.Timer = New System.Windows.Forms.Timer With {
       .Interval = 400}

    Private bNoFilter As Boolean = True
    Private bFilterAny As Boolean = False
    Private bFilterFilePath As Boolean = False
    Private bFilterFileName As Boolean = False
    Private iDragCount As Integer = 0
    Private bResetLayout As Boolean = False
    Private sOriginalValue As String = ""
    Private GlobalView As ViewState = ViewState.All

    Public bAudioReady As Boolean = False


End Class
End Namespace
