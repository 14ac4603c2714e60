Partial Class frmSample
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents fraCurveControl As System.Windows.Forms.GroupBox
    Public WithEvents txt1StartAtYear As System.Windows.Forms.TextBox
    Public WithEvents txt1BlockEnd As System.Windows.Forms.TextBox
    Public WithEvents cmdCreateSample As System.Windows.Forms.Button
    Public WithEvents txt1BlockCorr As System.Windows.Forms.TextBox
    Public WithEvents txt1BlockOverlap As System.Windows.Forms.TextBox
    Public WithEvents cmdCorrBlock As System.Windows.Forms.Button
    Public WithEvents lblBlockHd1 As System.Windows.Forms.Label
    Public WithEvents lblBlockHd2 As System.Windows.Forms.Label
    Public WithEvents fraBlockInfo As System.Windows.Forms.GroupBox
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Public WithEvents cmdDoKorr3 As System.Windows.Forms.Button
    Public WithEvents cmdReload As System.Windows.Forms.Button
    Public WithEvents cmdAddToCollection2 As System.Windows.Forms.Button
    Public WithEvents lblCorrCoff As System.Windows.Forms.Label
    Public WithEvents lblCorrCoffHd As System.Windows.Forms.Label
    Public WithEvents fraSampleButtons As System.Windows.Forms.Panel
    Public WithEvents fraSelectSeasonWood As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents lblAutoSize As System.Windows.Forms.Label
#End Region 
End Class
