Partial Class mdiDendro
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuOpenBelfastAppleFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenSheffieldDFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenCatrasFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenNormalizedFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResetRememberFileFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuForSAVEOfACollection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteAsFil_format As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteTucsonWithComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteTucsonNOComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteHeidelbergFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteBesanconFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteCollectionAsCroppedMembersToA_fh_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteCollectionInTabularFormat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddTheseFilesToCollection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuForCollectionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenFIL_Collection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenTucsonrwlCollectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenHeidelbergCollectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenBesancontxtCollectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenCDendrorwcCollectionForSeasonWoodToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenTucsonCompactFormatFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSingleSampleFilesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResetRememberFileFormat2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuForCollectionsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErrorReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPlotTimeLinesDiagram As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSaveSumByStem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveByStemAlternativs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveByStemRWL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveByStemHeidelberg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteHeidelbergFormat_NC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtn_ToCooRecorder As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCreateListOfMembers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenSingleHeidelbergFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenSingleRwlFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClearProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRenamePropertyKeys As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSkeletonPlotDefaultSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteHeidelbergFormatWithRingComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAllDetrended As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveDetrendedAlternatives As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveDetrendedRWL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveDetrendedHeidelberg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenTucsonMULTIChronologyFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetHeavyDetrendParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
