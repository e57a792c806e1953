Namespace GalvoTra
Partial Class LoLa
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private lbl_AdminModeUpdateViews As Label
    Private btn_AdminModeUpdateViews As Button
    Private DatanormSearchToolStripButton As ToolStripButton
    Private DatanormOpenToolStripButton As ToolStripButton
    Private DatanormCutToolStripButton As ToolStripButton
    Private DatanormNewToolStripButton As ToolStripButton
    Private CatalogueArticleCutToolStripButton As ToolStripButton
    Private CatalogueArticleSaveToolStripButton As ToolStripButton
    Private CatalogueArticleNewToolStripButton As ToolStripButton
    Private CatalogueSearchToolStripButton As ToolStripButton
    Private lbl_MigrationOfLeiLa As Label
    Private btn_StartMigrationOfLeiLa As Button
    Private pb_ProgressOfMigrationOfLeiLa As ProgressBar
    Private btn_CancelMigrationOfLeiLa As Button
    Private lbl_StatusTextForMigrationOfLeiLa As Label
    Private m_Migration As TabPage
    Private lbl_AdminModeInitLeiLa As Label
    Private lbl_AdminModeExecuteSql As Label
    Private btn_AdminModeInitLeiLa As Button
    Private btn_AdminModeExecuteSql As Button
    Private rtb_AdminModeExecuteSql As RichTextBox
    Private m_AdminMode As TabPage
    Private xCatalogueArticleCutToolStripButton As ToolStripButton
    Private toolStripSeparator As ToolStripSeparator
    Private lbl_ArticleBrutto As Label
    Private tb_ArticleBrutto As TextBox
    Private lbl_ArticleNetto As Label
    Private lblb_ArticleVPE As Label
    Private tb_ArticleNetto As TextBox
    Private lbl_ArticleKurztext As Label
    Private tb_ArticleKurztext As TextBox
    Private tb_ArticleVPE As TextBox
    Private lbl_ArticleNo As Label
    Private lbl_ArticleEan As Label
    Private tb_ArticleNo As TextBox
    Private tb_ArticleEan As TextBox
    Private lbl_ArticleCatalogueId As Label
    Private lbl_ArticleWnr As Label
    Private tb_ArticleWnr As TextBox
    Private tb_ArticleCatalogueId As ListBox
    Private btn_ArticleOk As Button
    Private gb_ArticleDetails As GroupBox
    Private btn_DatanormImport As Button
    Private toolStripSeparator1 As ToolStripSeparator
    Private toolStripSeparator2 As ToolStripSeparator
    Private lbl_DatanormLieferantenID As Label
    Private btn_SaveDatanormLieferant As Button
    Private tb_DatanormLieferantStand As TextBox
    Private tb_DatanormLieferantName As TextBox
    Private tb_DatanormLieferantHkz As TextBox
    Private lbl_DatanormLieferantHkz As Label
    Private lbl_DatanormLieferantName As Label
    Private lbl_DatanormLieferantStand As Label
    Private tlp_Datanorm As TableLayoutPanel
    Private dgv_DatanormFiles As DataGridView
    Private m_OpenDatanormDialog As OpenFileDialog
    Private DatanormFilterStripTextBox As ToolStripTextBox
    Private DatanormToolStrip As ToolStrip
    Private m_BackgroundWorker As System.ComponentModel.BackgroundWorker
    Private m_ProgresssBarTimer As Timer
    Private ss_StatusStrip As StatusStrip
    Private CatalogueFilterStripTextBox As ToolStripTextBox
    Private m_Datanorm As TabPage
    Private CatalogueToolStrip As ToolStrip
    Private m_Catalogue As TabPage
    Private m_LoLaDataSet As System.Data.DataSet
    Private m_LeiLaDataSet As System.Data.DataSet
    Private dgv_Catalogue As DataGridView
    Private m_LoLa As System.Data.SQLite.SQLiteConnection
    Private m_LeiLa As MitetorLeiLa.LeiLa
    Private m_Options As Options

    Private m_FullFilename As String

    Private m_DBState As DbState

    Private m_LoLaView As LoLaView

End Class
End Namespace
