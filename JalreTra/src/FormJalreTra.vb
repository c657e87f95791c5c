' Declares the designer-managed controls of a Windows Forms window, including geometry and
' smoothing menu items, labels and a tooltip, as WithEvents fields so that handlers in this
' partial class can attach to their events through Handles clauses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormJalreTra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container for non-control components such as the tooltip, so they can be disposed together
    ''' with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents GeometryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PGeometryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LGeometryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChaikinPlusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChaikinMinusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DouglasPeuckerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' One ToolTip component supplies hover text for many controls on the form.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents UseAllPointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelQuickInfoText As System.Windows.Forms.Label
    Friend WithEvents QuickInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelQuickInfo As System.Windows.Forms.Label
    Friend WithEvents LabelPointIcons As System.Windows.Forms.Label
    Friend WithEvents LabelContourLevels As System.Windows.Forms.Label
End Class
