Imports MapWinGIS
Imports MapWinInterfaces
Imports ArcViewShapefile.ShapeFile
Imports System.Math

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These fields are WithEvents, so any handler bound to one with a Handles clause follows the
    ''' field: assigning a new control moves the handlers to it, and setting the field to Nothing
    ''' detaches them. Renaming a field breaks every Handles clause that names it.
    ''' </summary>
    Friend WithEvents IconCrateProj As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Friend makes these fields reachable from any code in the same assembly, not only from this
    ''' form, so other modules can read or change a button's Enabled, Checked or Visible state
    ''' directly; until a control is assigned, each field holds Nothing.
    ''' </summary>
    Friend WithEvents IconPrintPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconOpenProj As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconStartGPS As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconAttribSet As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconSaveAsProj As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconZoomToLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconPan As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ToolStripSeparator only draws a divider and is not selectable; where it appears depends on
    ''' its position in a ToolStrip's Items collection, not on the number in its name or the order
    ''' of these declarations.
    ''' </summary>
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IconMeasureLength As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconMeasureArea As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IconPickIdentify As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconIdentifyByField As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconKeyinIdentify As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IconAddLandMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconAddSHP As System.Windows.Forms.ToolStripButton
    Friend WithEvents IconAddAirPhoto As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' These entries are ToolStripMenuItem rather than ToolStripButton, so they raise Click from a
    ''' menu and can hold their own DropDownItems.
    ''' </summary>
    Friend WithEvents AddCSV2SHP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportToExcel As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripStatusLabel items do not take focus. Any text written to them only changes what is
    ''' shown.
    ''' </summary>
    Friend WithEvents ltNavInfo As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' tsOpenMutiLandMap and tbOpenMutiLandMaps are separate objects of different types, so
    ''' clicking one raises Click only on that object; one handler covers both only if its Handles
    ''' clause names both fields.
    ''' </summary>
    Friend WithEvents tsOpenMutiLandMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbOpenMutiLandMaps As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddGPSTracks As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Clicking a ToolStripButton does not close the form by itself, so ExitProgram ends the
    ''' program only through the handler bound to its Click event.
    ''' </summary>
    Friend WithEvents ExitProgram As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbAddTrack As System.Windows.Forms.ToolStripButton
    Friend WithEvents CleanIdentifier As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lbDistTxt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' tbCleanIdentifier and the CleanIdentifier menu item follow the same menu-plus-button
    ''' pairing: their Enabled and Checked states are independent unless code sets both.
    ''' </summary>
    Friend WithEvents tbCleanIdentifier As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbTEXT As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A ToolStripMenuItem's Checked property belongs to that item alone, so nothing in these
    ''' declarations makes ShapeEditor, MoveShapes and RotateShapes exclusive of each other.
    ''' </summary>
    Friend WithEvents ShapeEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveShapes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateShapes As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Which items sit under mnNotes is set by adding them to its DropDownItems, not by declaring
    ''' them after it.
    ''' </summary>
    Friend WithEvents mnNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnCreateNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnDeleteNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnModifyNote As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DistTXT and lbDistTxt are distinct labels, so text written to one never appears in the
    ''' other.
    ''' </summary>
    Friend WithEvents DistTXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbMoveMap As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' mnPointIdentenifier and IconPointIdentifirt are spelled differently, so a search by one
    ''' spelling will not find the other.
    ''' </summary>
    Friend WithEvents mnPointIdentenifier As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IconPointIdentifirt As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnForestry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnCreateForestryLayer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnForestryManage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnForestryLayerManage As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A new control added here needs WithEvents before any Handles clause can name it.
    ''' </summary>
    Friend WithEvents ForestryAddField As System.Windows.Forms.ToolStripMenuItem

End Class
