<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImgDisplay
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImgDisplay))
        Me.lblZoom = New System.Windows.Forms.Label()
        Me.VScroller = New System.Windows.Forms.VScrollBar()
        Me.HScroller = New System.Windows.Forms.HScrollBar()
        Me.panPict = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblCoord = New System.Windows.Forms.Label()
        Me.txtLine = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdRight = New System.Windows.Forms.Button()
        Me.cmdLeft = New System.Windows.Forms.Button()
        Me.btnOlderTimes = New System.Windows.Forms.Button()
        Me.txtOffset = New System.Windows.Forms.TextBox()
        Me.txtRingWidth = New System.Windows.Forms.TextBox()
        Me.cmdCorr = New System.Windows.Forms.Button()
        Me.chkSampleDetrend = New System.Windows.Forms.CheckBox()
        Me.chkRefDetrend = New System.Windows.Forms.CheckBox()
        Me.cmdRedrawCurves = New System.Windows.Forms.Button()
        Me.btnShowSelected = New System.Windows.Forms.Button()
        Me.curveScroller = New System.Windows.Forms.HScrollBar()
        Me.pBoxCooR = New WindowsControlLibrarySyrenia1.pictureBoxGetKey()
        Me.lblOlderTimes = New System.Windows.Forms.Label()
        Me.panOffset = New System.Windows.Forms.Panel()
        Me.lblOffset = New System.Windows.Forms.Label()
        Me.lblClickForCorrc = New System.Windows.Forms.Label()
        Me.panPict.SuspendLayout()
        Me.panOffset.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblZoom
        '
        Me.lblZoom.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblZoom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZoom.Location = New System.Drawing.Point(8, 80)
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Size = New System.Drawing.Size(35, 19)
        Me.lblZoom.TabIndex = 2
        Me.lblZoom.Text = "100"
        '
        'VScroller
        '
        Me.VScroller.Location = New System.Drawing.Point(489, 101)
        Me.VScroller.Name = "VScroller"
        Me.VScroller.Size = New System.Drawing.Size(17, 305)
        Me.VScroller.TabIndex = 5
        Me.VScroller.TabStop = True
        Me.VScroller.Visible = False
        '
        'HScroller
        '
        Me.HScroller.Location = New System.Drawing.Point(12, 409)
        Me.HScroller.Name = "HScroller"
        Me.HScroller.Size = New System.Drawing.Size(472, 17)
        Me.HScroller.TabIndex = 6
        Me.HScroller.TabStop = True
        Me.HScroller.Visible = False
        '
        'panPict
        '
        Me.panPict.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panPict.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panPict.CausesValidation = False
        Me.panPict.Controls.Add(Me.ProgressBar1)
        Me.panPict.Location = New System.Drawing.Point(12, 101)
        Me.panPict.Name = "panPict"
        Me.panPict.Size = New System.Drawing.Size(468, 305)
        Me.panPict.TabIndex = 18
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(126, 107)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(235, 32)
        Me.ProgressBar1.TabIndex = 0
        Me.ProgressBar1.Visible = False
        '
        'lblCoord
        '
        Me.lblCoord.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCoord.Location = New System.Drawing.Point(4, 54)
        Me.lblCoord.Name = "lblCoord"
        Me.lblCoord.Size = New System.Drawing.Size(110, 24)
        Me.lblCoord.TabIndex = 22
        Me.lblCoord.Text = "(Coordinates)"
        Me.lblCoord.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblCoord, "The current X- and Y-coordinate of your cursor.")
        '
        'txtLine
        '
        Me.txtLine.Location = New System.Drawing.Point(58, 79)
        Me.txtLine.Name = "txtLine"
        Me.txtLine.Size = New System.Drawing.Size(53, 20)
        Me.txtLine.TabIndex = 11
        '
        'cmdRight
        '
        Me.cmdRight.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRight.Image = CType(resources.GetObject("cmdRight.Image"), System.Drawing.Image)
        Me.cmdRight.Location = New System.Drawing.Point(63, 13)
        Me.cmdRight.Name = "cmdRight"
        Me.cmdRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRight.Size = New System.Drawing.Size(15, 20)
        Me.cmdRight.TabIndex = 110
        Me.cmdRight.TabStop = False
        Me.cmdRight.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdRight, "Click to make offset higher")
        Me.cmdRight.UseVisualStyleBackColor = False
        '
        'cmdLeft
        '
        Me.cmdLeft.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLeft.Image = CType(resources.GetObject("cmdLeft.Image"), System.Drawing.Image)
        Me.cmdLeft.Location = New System.Drawing.Point(2, 13)
        Me.cmdLeft.Name = "cmdLeft"
        Me.cmdLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLeft.Size = New System.Drawing.Size(15, 20)
        Me.cmdLeft.TabIndex = 111
        Me.cmdLeft.TabStop = False
        Me.cmdLeft.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdLeft, "Click to lower offset")
        Me.cmdLeft.UseVisualStyleBackColor = False
        '
        'btnOlderTimes
        '
        Me.btnOlderTimes.Location = New System.Drawing.Point(453, 438)
        Me.btnOlderTimes.Name = "btnOlderTimes"
        Me.btnOlderTimes.Size = New System.Drawing.Size(82, 23)
        Me.btnOlderTimes.TabIndex = 34
        Me.btnOlderTimes.Text = "<-- Times -->"
        Me.ToolTip1.SetToolTip(Me.btnOlderTimes, "Plot later OR older times to the right.")
        Me.btnOlderTimes.UseVisualStyleBackColor = True
        Me.btnOlderTimes.Visible = False
        '
        'txtOffset
        '
        Me.txtOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffset.Location = New System.Drawing.Point(17, 13)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.ReadOnly = True
        Me.txtOffset.Size = New System.Drawing.Size(46, 20)
        Me.txtOffset.TabIndex = 113
        Me.txtOffset.Text = "0"
        Me.txtOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtOffset, resources.GetString("txtOffset.ToolTip"))
        '
        'txtRingWidth
        '
        Me.txtRingWidth.Location = New System.Drawing.Point(106, 437)
        Me.txtRingWidth.Name = "txtRingWidth"
        Me.txtRingWidth.ReadOnly = True
        Me.txtRingWidth.Size = New System.Drawing.Size(46, 20)
        Me.txtRingWidth.TabIndex = 114
        Me.txtRingWidth.Text = "0"
        Me.txtRingWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtRingWidth, "Current ring width in millimetres")
        '
        'cmdCorr
        '
        Me.cmdCorr.AutoSize = True
        Me.cmdCorr.Location = New System.Drawing.Point(248, 438)
        Me.cmdCorr.Name = "cmdCorr"
        Me.cmdCorr.Size = New System.Drawing.Size(77, 23)
        Me.cmdCorr.TabIndex = 116
        Me.cmdCorr.Text = "corr-value"
        Me.ToolTip1.SetToolTip(Me.cmdCorr, "CorrCoeff/T-value/Overlap for current offset." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click button to search for best match!")
        Me.cmdCorr.UseVisualStyleBackColor = True
        Me.cmdCorr.Visible = False
        '
        'chkSampleDetrend
        '
        Me.chkSampleDetrend.AutoSize = True
        Me.chkSampleDetrend.Location = New System.Drawing.Point(689, 440)
        Me.chkSampleDetrend.Name = "chkSampleDetrend"
        Me.chkSampleDetrend.Size = New System.Drawing.Size(147, 17)
        Me.chkSampleDetrend.TabIndex = 117
        Me.chkSampleDetrend.Text = "Heavy detrend for sample"
        Me.ToolTip1.SetToolTip(Me.chkSampleDetrend, "Detrended by division with a mean of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the surrounding 24 ring width v" & _
                "alues.")
        Me.chkSampleDetrend.UseVisualStyleBackColor = True
        '
        'chkRefDetrend
        '
        Me.chkRefDetrend.AutoSize = True
        Me.chkRefDetrend.Location = New System.Drawing.Point(689, 458)
        Me.chkRefDetrend.Name = "chkRefDetrend"
        Me.chkRefDetrend.Size = New System.Drawing.Size(159, 17)
        Me.chkRefDetrend.TabIndex = 119
        Me.chkRefDetrend.Text = "Heavy detrend for reference"
        Me.ToolTip1.SetToolTip(Me.chkRefDetrend, "Detrended by division with a mean of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the surrounding 24 ring width v" & _
                "alues.")
        Me.chkRefDetrend.UseVisualStyleBackColor = True
        '
        'cmdRedrawCurves
        '
        Me.cmdRedrawCurves.AutoSize = True
        Me.cmdRedrawCurves.Location = New System.Drawing.Point(12, 432)
        Me.cmdRedrawCurves.Name = "cmdRedrawCurves"
        Me.cmdRedrawCurves.Size = New System.Drawing.Size(89, 23)
        Me.cmdRedrawCurves.TabIndex = 120
        Me.cmdRedrawCurves.Text = "Redraw curves"
        Me.ToolTip1.SetToolTip(Me.cmdRedrawCurves, "Plot later OR older times to the right.")
        Me.cmdRedrawCurves.UseVisualStyleBackColor = True
        Me.cmdRedrawCurves.Visible = False
        '
        'btnShowSelected
        '
        Me.btnShowSelected.AutoSize = True
        Me.btnShowSelected.Location = New System.Drawing.Point(358, 436)
        Me.btnShowSelected.Name = "btnShowSelected"
        Me.btnShowSelected.Size = New System.Drawing.Size(89, 23)
        Me.btnShowSelected.TabIndex = 121
        Me.btnShowSelected.Text = "Show Selected"
        Me.ToolTip1.SetToolTip(Me.btnShowSelected, "Show selected point")
        Me.btnShowSelected.UseVisualStyleBackColor = True
        Me.btnShowSelected.Visible = False
        '
        'curveScroller
        '
        Me.curveScroller.Location = New System.Drawing.Point(12, 511)
        Me.curveScroller.Name = "curveScroller"
        Me.curveScroller.Size = New System.Drawing.Size(633, 17)
        Me.curveScroller.TabIndex = 23
        Me.curveScroller.TabStop = True
        Me.curveScroller.Visible = False
        '
        'pBoxCooR
        '
        Me.pBoxCooR.BackColor = System.Drawing.SystemColors.Window
        Me.pBoxCooR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pBoxCooR.Location = New System.Drawing.Point(12, 458)
        Me.pBoxCooR.Name = "pBoxCooR"
        Me.pBoxCooR.Size = New System.Drawing.Size(633, 48)
        Me.pBoxCooR.TabIndex = 25
        '
        'lblOlderTimes
        '
        Me.lblOlderTimes.AutoSize = True
        Me.lblOlderTimes.BackColor = System.Drawing.SystemColors.Control
        Me.lblOlderTimes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOlderTimes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOlderTimes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOlderTimes.Location = New System.Drawing.Point(539, 442)
        Me.lblOlderTimes.Name = "lblOlderTimes"
        Me.lblOlderTimes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOlderTimes.Size = New System.Drawing.Size(106, 13)
        Me.lblOlderTimes.TabIndex = 33
        Me.lblOlderTimes.Text = "--> older times -->"
        Me.lblOlderTimes.Visible = False
        '
        'panOffset
        '
        Me.panOffset.Controls.Add(Me.txtOffset)
        Me.panOffset.Controls.Add(Me.lblOffset)
        Me.panOffset.Controls.Add(Me.cmdRight)
        Me.panOffset.Controls.Add(Me.cmdLeft)
        Me.panOffset.Location = New System.Drawing.Point(163, 425)
        Me.panOffset.Name = "panOffset"
        Me.panOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.panOffset.Size = New System.Drawing.Size(79, 34)
        Me.panOffset.TabIndex = 110
        '
        'lblOffset
        '
        Me.lblOffset.AutoSize = True
        Me.lblOffset.Location = New System.Drawing.Point(23, 1)
        Me.lblOffset.Name = "lblOffset"
        Me.lblOffset.Size = New System.Drawing.Size(38, 13)
        Me.lblOffset.TabIndex = 112
        Me.lblOffset.Text = "Offset:"
        '
        'lblClickForCorrc
        '
        Me.lblClickForCorrc.AutoSize = True
        Me.lblClickForCorrc.Location = New System.Drawing.Point(250, 423)
        Me.lblClickForCorrc.Name = "lblClickForCorrc"
        Me.lblClickForCorrc.Size = New System.Drawing.Size(77, 13)
        Me.lblClickForCorrc.TabIndex = 118
        Me.lblClickForCorrc.Text = "Click for CorrC!"
        Me.lblClickForCorrc.Visible = False
        '
        'frmImgDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 567)
        Me.Controls.Add(Me.btnShowSelected)
        Me.Controls.Add(Me.cmdRedrawCurves)
        Me.Controls.Add(Me.chkRefDetrend)
        Me.Controls.Add(Me.lblClickForCorrc)
        Me.Controls.Add(Me.chkSampleDetrend)
        Me.Controls.Add(Me.cmdCorr)
        Me.Controls.Add(Me.txtRingWidth)
        Me.Controls.Add(Me.panOffset)
        Me.Controls.Add(Me.btnOlderTimes)
        Me.Controls.Add(Me.lblOlderTimes)
        Me.Controls.Add(Me.pBoxCooR)
        Me.Controls.Add(Me.curveScroller)
        Me.Controls.Add(Me.lblCoord)
        Me.Controls.Add(Me.panPict)
        Me.Controls.Add(Me.txtLine)
        Me.Controls.Add(Me.HScroller)
        Me.Controls.Add(Me.VScroller)
        Me.Controls.Add(Me.lblZoom)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "frmImgDisplay"
        Me.Text = "Form1"
        Me.panPict.ResumeLayout(False)
        Me.panOffset.ResumeLayout(False)
        Me.panOffset.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblZoom As System.Windows.Forms.Label
    Friend WithEvents VScroller As System.Windows.Forms.VScrollBar
    Friend WithEvents HScroller As System.Windows.Forms.HScrollBar
    Friend WithEvents panPict As System.Windows.Forms.Panel
    Friend WithEvents lblCoord As System.Windows.Forms.Label
    Friend WithEvents txtLine As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
#Region "Corr & offset for Ring-width curve : "
    Friend WithEvents curveScroller As System.Windows.Forms.HScrollBar
    Friend WithEvents pBoxCooR As WindowsControlLibrarySyrenia1.pictureBoxGetKey
    Public WithEvents lblOlderTimes As System.Windows.Forms.Label
    Friend WithEvents btnOlderTimes As System.Windows.Forms.Button
    Friend WithEvents panOffset As System.Windows.Forms.Panel
    Friend WithEvents txtOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblOffset As System.Windows.Forms.Label
    Public WithEvents cmdRight As System.Windows.Forms.Button
    Public WithEvents cmdLeft As System.Windows.Forms.Button
    Friend WithEvents txtRingWidth As System.Windows.Forms.TextBox
    Friend WithEvents cmdCorr As System.Windows.Forms.Button
    Friend WithEvents chkSampleDetrend As System.Windows.Forms.CheckBox
    Friend WithEvents lblClickForCorrc As System.Windows.Forms.Label
    Friend WithEvents chkRefDetrend As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRedrawCurves As System.Windows.Forms.Button
    Friend WithEvents btnShowSelected As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
#End Region

End Class
