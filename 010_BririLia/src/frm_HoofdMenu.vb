' Declares one partial piece of a Windows Forms form class, holding its component container, menu
' item fields declared WithEvents, and three private state fields; being Partial, it merges with
' the class's other declarations.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class bind to these items' events through Handles clauses.
    ''' </summary>
    Friend WithEvents tsm_AzlPA As ToolStripMenuItem
    Friend WithEvents tsmSpecLIV As ToolStripMenuItem
    Friend WithEvents tsmFactVolgendJaar As ToolStripMenuItem
    Friend WithEvents tsmUpdateRecent As ToolStripMenuItem
    Friend WithEvents tsmUpaVoorTkp As ToolStripMenuItem
    Friend WithEvents tsmSalariszaken As ToolStripMenuItem
    Friend WithEvents tsmLogiPoort As ToolStripMenuItem
    Friend WithEvents tsmClouddossier As ToolStripMenuItem
    Friend WithEvents tsmLogiSalBestellen As ToolStripMenuItem
    Friend WithEvents tsmUpaVoorCentric As ToolStripMenuItem
    Friend WithEvents tsmHerzienWab As ToolStripMenuItem
    Friend WithEvents tsmUpaVoorSAG As ToolStripMenuItem
    Friend WithEvents tsmExportNmbrs As ToolStripMenuItem
    Friend WithEvents tsmUpaCap As ToolStripMenuItem

    ''' <summary>
    ''' Until assigned, these two start at 0 and DatumGecontroleerd at False.
    ''' </summary>
    Private SchermHoogte As Integer
    Private SchermBreedte As Integer
    Private DatumGecontroleerd As Boolean
End Class
