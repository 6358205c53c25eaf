Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    Public WithEvents lblSymbolsAndGraphics As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblSymbolsAndGraphicsUnits As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblSystemPaths As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblTOCAndData As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblTOCAndDataUnits As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents optLinearReferencing As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optMiscellaneous As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optRaster As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents picContainer As Microsoft.VisualBasic.Compatibility.VB6.PanelArray
    Public WithEvents txtAdvancedEditing As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtDataFrame As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtDataFrameInstructions As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtEditor As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtGeoStatistical As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtGraphs As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtLinearReferencing As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtLinearReferencingInstructions As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtMiscellaneous As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtMiscellaneousInstructions As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtPrintAndExport As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtPrintAndExportInstructions As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtRaster As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtSymbolsAndGraphics As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtSystemPaths As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtTOCAndData As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtTOCAndDataInstructions As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
End Class
