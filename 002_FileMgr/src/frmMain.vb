' Part of the main form: it disposes the designer's component container, declares the WithEvents
' split containers, image lists and toolbar and menu items, and holds form state. That state
' covers the selected tree node and list item, close and blank-click flags, six context menus and
' two public events, NodeClick and ListClick.
Option Explicit On 

Imports System
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.ComponentModel


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' The components are disposed only on an explicit Dispose call (disposing True), and
            ' only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, any Handles clauses rebind automatically when the
    ''' fields are reassigned.
    ''' </summary>
    Friend WithEvents SpContBoss As System.Windows.Forms.SplitContainer
    Friend WithEvents SpContLeft As System.Windows.Forms.SplitContainer
    Friend WithEvents SpContRight As System.Windows.Forms.SplitContainer
    Friend WithEvents ImgListDir As System.Windows.Forms.ImageList
    Friend WithEvents tsmFile_ReName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImgListFile As System.Windows.Forms.ImageList
    Friend WithEvents tsbSettei_SysConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFile_ReName As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFile_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmHelp_Report As System.Windows.Forms.ToolStripMenuItem

    '----------------------------------------------------------------------
    'ＭＥＭＢＥＲ変数定義
    '----------------------------------------------------------------------
    Public _Ds As Ds
    Private _TempNode As System.Windows.Forms.TreeNode
    Private _isDirBlancClick As Boolean             'ノードブランク部分のクリック化を識別するフラグ
    Private _isClose As Boolean                     'フォームクロース指示フラグ

    ''' <summary>
    ''' This is a Boolean flag, not a Mutex object; being Public, code outside the form can read or
    ''' set it.
    ''' </summary>
    Public _myMutex As Boolean                      'ミューテックス

    'ListItemクリック変数定義
    Private _SelectionFileItem As System.Windows.Forms.ListViewItem
    ''' <summary>
    ''' These selection strings are Public, so code outside the form can read them directly.
    ''' </summary>
    Public _SelectNodeFile As String
    Public _SelectFile As String

    'ContextMenuStripの定義
    Private _CtxMenu1 As System.Windows.Forms.ContextMenuStrip
    Private _CtxMenu2 As System.Windows.Forms.ContextMenuStrip
    Private _CtxMenu3 As System.Windows.Forms.ContextMenuStrip
    Private _CtxMenu4 As System.Windows.Forms.ContextMenuStrip
    Private _CtxMenu5 As System.Windows.Forms.ContextMenuStrip
    Private _CtxMenu6 As System.Windows.Forms.ContextMenuStrip


    'イベント定義
    Public Event NodeClick As NodeClickEventHandler
    Public Event ListClick As ListClickEventHandler


End Class
