Partial Class SelectSong
    Inherits System.Windows.Forms.Form


    Friend WithEvents rbCopy As System.Windows.Forms.RadioButton
    Friend WithEvents rbBible As System.Windows.Forms.RadioButton

    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument

    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents tsbPreviewPL As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsSavedPL As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmOpenPL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPreviewPL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgSavedPL As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAddtoPL As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsExportPLsongs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEditTags As System.Windows.Forms.Button
    Friend WithEvents PnlEditTags As System.Windows.Forms.Panel
    Friend WithEvents rtbOther As System.Windows.Forms.RichTextBox
    Friend WithEvents pnlOther As System.Windows.Forms.Panel
    Friend WithEvents AddToLibraryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveFromLibraryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents flLinks As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents gbLinks As System.Windows.Forms.GroupBox
    Friend WithEvents btnRightScroll As System.Windows.Forms.Button
    Friend WithEvents btnLeftScroll As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents AddWebLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveWebLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents gbMusicKey As System.Windows.Forms.GroupBox
    Friend WithEvents mccbBible As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents tlpSelect As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tlpSearch As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpIndex As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tsbRenamePL As Windows.Forms.ToolStripButton
    Friend WithEvents tsmRenamePL As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmDeletePL As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmRefreshPL As Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExpLyrics As Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlowLayoutPanel1 As Windows.Forms.FlowLayoutPanel
    Friend WithEvents cbapps As Syncfusion.WinForms.ListView.SfComboBox
    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents cbachgKey As Syncfusion.WinForms.ListView.SfComboBox
    Friend WithEvents TableLayoutPanel2 As Windows.Forms.TableLayoutPanel
    Friend WithEvents cbaCapoKey As Syncfusion.WinForms.ListView.SfComboBox
    Friend WithEvents cbParts As Syncfusion.WinForms.ListView.SfComboBox
End Class
