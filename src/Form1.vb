' Declares the designer-managed half of the main window class Form1, with its menus, status
' labels, buttons, lists, dialogs and a few private state fields. Each control field is Friend
' WithEvents, so any Form1 method can bind to its events with a Handles clause, and assigning a
' new object to the field moves those handlers to the new object. The plain fields at the end hold
' a version number, a bitmap, a selection rectangle with its press point, three PointF positions
' and a file name, all starting at their type defaults.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typed as the IContainer interface, which extends IDisposable, and starts as Nothing until an
    ''' instance is assigned to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenRwxStaduim2012ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' ToolStripStatusLabel items are not Controls: they live in the StatusStrip's Items
    ''' collection, so they never show up when walking the form's Controls tree.
    ''' </summary>
    Friend WithEvents TSSLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel8 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel9 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel10 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel11 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel12 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel13 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel14 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel15 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel16 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabel17 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A ProgressBar defaults to Minimum 0 and Maximum 100, and setting Value outside that range
    ''' throws ArgumentOutOfRangeException. For example, with the defaults, a Value of 150 throws
    ''' instead of showing a full bar.
    ''' </summary>
    Friend WithEvents PgB1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Each OpenFileDialog instance keeps its own Filter, InitialDirectory and last FileName
    ''' between calls. FileName should be read only when ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents OFileDial1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TSSLabelTexture As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabelOffVertice As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSLabelOffIndice As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Pnl1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' By default a scroll bar has Minimum 0, Maximum 100 and LargeChange 10. Dragging therefore
    ''' stops at Maximum - LargeChange + 1, which is 91, although code can still set Value to 100.
    ''' </summary>
    Friend WithEvents TkBHauteur As System.Windows.Forms.VScrollBar
    Friend WithEvents TkBLargeur As System.Windows.Forms.HScrollBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rb3 As System.Windows.Forms.RadioButton
    Friend WithEvents Rb2 As System.Windows.Forms.RadioButton
    Friend WithEvents Rb1 As System.Windows.Forms.RadioButton
    Friend WithEvents BntSelPart As System.Windows.Forms.Button
    Friend WithEvents BtnCOrig As System.Windows.Forms.Button
    Friend WithEvents BntClear As System.Windows.Forms.Button
    ''' <summary>
    ''' Despite its name this is a CheckedListBox, a list of items with check marks. CheckedItems
    ''' and SelectedItems are separate collections, and checking an item does not select it.
    ''' </summary>
    Friend WithEvents Chk1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents BntExp3dm As System.Windows.Forms.Button
    ''' <summary>
    ''' A SaveFileDialog has OverwritePrompt on by default, so choosing an existing file asks for
    ''' confirmation before ShowDialog returns OK.
    ''' </summary>
    Friend WithEvents SvFDial4 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A ListBox reports SelectedIndex -1 and SelectedItem Nothing whenever no row is selected,
    ''' including after its Items are cleared.
    ''' </summary>
    Friend WithEvents Lsb_3dmlayer As System.Windows.Forms.ListBox
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents Lsb_3dmind As System.Windows.Forms.ListBox
    Friend WithEvents Lsb_3dm As System.Windows.Forms.ListBox
    Friend WithEvents TextBox47 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox46 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox45 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
    Friend WithEvents BntImp3dm As System.Windows.Forms.Button
    Friend WithEvents OFDial5 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents O_bnt01 As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents OFileDial11 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A TreeView holds a hierarchy of TreeNode objects in Nodes, and SelectedNode stays Nothing
    ''' until a node is chosen or assigned.
    ''' </summary>
    Friend WithEvents TVw1 As System.Windows.Forms.TreeView
    Friend WithEvents OTextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents OTextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents OTextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents OTextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents OTextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents OTextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents OTextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents OTextBox3 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Although its prefix matches the buttons, this is a CheckBox. It carries a Checked state and
    ''' raises CheckedChanged on each toggle, not only Click.
    ''' </summary>
    Friend WithEvents Bnt_Vpst1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents MoveBoundingBoxGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSSLabel20 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TrackBar defaults to Minimum 0, Maximum 10 and SmallChange 1, so with those defaults its
    ''' Value can be only one of eleven whole steps.
    ''' </summary>
    Friend WithEvents TkBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents TBx_lum As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_radian As System.Windows.Forms.Button
    Friend WithEvents Lsb_Crowd As System.Windows.Forms.ListBox
    Friend WithEvents Btn_savecolor As System.Windows.Forms.Button
    Friend WithEvents TBx_lum2 As System.Windows.Forms.TextBox
    Friend WithEvents TkBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A ComboBox reports SelectedIndex -1 when nothing is chosen. In the default DropDown style
    ''' the user can type text that matches no item, so Text can differ from SelectedItem.
    ''' </summary>
    Friend WithEvents CrowdBox As System.Windows.Forms.ComboBox
    Friend WithEvents Bnt_seatColor As System.Windows.Forms.Button
    ''' <summary>
    ''' The dialog's Color property keeps the last accepted choice between ShowDialog calls, and a
    ''' Cancel leaves it unchanged.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents TkBar3 As System.Windows.Forms.TrackBar
    Friend WithEvents TBx_lum3 As System.Windows.Forms.TextBox
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Bnt_CrowdState As System.Windows.Forms.Button
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents Pnl_seat As System.Windows.Forms.Panel
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents CBox_orian As System.Windows.Forms.ComboBox
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents SFDial3 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents CbBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReadMeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' At class level, Dim means Private, so this and the following fields are visible only inside
    ''' Form1, unlike the Friend controls above. This field starts at 0.
    ''' </summary>
    Dim Version As Integer
    ''' <summary>
    ''' Starts as Nothing. Bitmap implements IDisposable and holds GDI+ memory, so code that
    ''' replaces this reference controls when the previous bitmap is disposed.
    ''' </summary>
    Dim Obitmap As Bitmap
    ''' <summary>
    ''' Rectangle is a structure, so reading this field yields a copy, and changing the copy leaves
    ''' the field as it was. The type does not reorder corners: a drag from (50,40) to (20,70),
    ''' measured from the press point, has Width -30, and Contains returns False for every point
    ''' when Width or Height is negative.
    ''' </summary>
    Private SelectionRect As Rectangle
    ''' <summary>The press point of a right-drag selection, the corner SelectionRect grows from.</summary>
    Private SelectionStart As Point
    ''' <summary>
    ''' PointF stores Single coordinates. A Point converts to PointF implicitly, but going back
    ''' needs Point.Round, Point.Truncate or Point.Ceiling. The field starts at (0,0).
    ''' </summary>
    Dim LePointQuiBougePas As PointF
    ''' <summary>
    ''' Starts at (0,0), so it cannot be told apart from a real position at the origin without a
    ''' separate flag.
    ''' </summary>
    Dim MouseP00 As PointF
    Dim MouseP01 As PointF
    ''' <summary>
    ''' Starts as Nothing rather than an empty string, and String.IsNullOrEmpty treats both cases
    ''' the same.
    ''' </summary>
    Dim PrimaryFileName As String
End Class
