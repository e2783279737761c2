' Designer-generated half of the main form: it disposes the designer's component container and
' declares the form's grid columns, plus fields for a download count, an open flag, a string
' buffer and race and horse records.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True) and only when the
        ' designer created a container; otherwise components stays Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed in every case, after the container.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these columns.
    ''' </summary>
    Friend WithEvents Tanp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Fukup As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fukushomark As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 複勝払戻 As System.Windows.Forms.DataGridViewTextBoxColumn

    Private lDownloadCount As Long
    Private JVOpenFlg As Boolean
    ''' <summary>
    ''' Typed as Object, so any member calls on it are late-bound.
    ''' </summary>
    Private objCodeConv As Object

    Public ofilename As String '文字コードのファイル名

    Private Const lBuffSize As Long = 110000
    Private Const lNameSize As Integer = 256
    Private strBuff As String
    Private lReadCount As Long
    Private strFileName As String
    Private RaceInfo As JVLink_Stluct.JV_RA_RACE
    Private Bameiinfo As JVLink_Stluct.JV_SE_RACE_UMA

    'Buffer

    'Buffer Before Clcxxx

    'Win Result Buffer 
    'Win result pay Buffer
End Class
