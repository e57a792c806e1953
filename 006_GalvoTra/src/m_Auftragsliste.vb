Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Drawing

Imports System.Web.Services.Protocols
Imports System.Web.Services

Namespace GalvoTra
    Partial Public Class m_Auftragsliste
        Inherits System.Windows.Forms.Form
#Region "Private Declarations"
        ''' <summary>
        ''' Holds components whose lifetime is tied to the form. It is released only in Dispose
        ''' below, so anything placed in it must not be disposed separately elsewhere.
        ''' </summary>
        Private components As System.ComponentModel.IContainer
        ''' <summary>
        ''' These control fields are plain references that stay Nothing until something assigns
        ''' them, and touching one before then throws a NullReferenceException. Because none is
        ''' declared WithEvents, no Handles clause can bind to them, so any event handling for these
        ''' items has to be attached with AddHandler.
        ''' </summary>
        Private ImportOptionsToFileToolStripMenuItem As ToolStripMenuItem
        Private ExportOptionsToFileToolStripMenuItem As ToolStripMenuItem
        Private toolStripSeparator16 As ToolStripSeparator
        ''' <summary>
        ''' A ColumnHeader shows only after it is added to a ListView's Columns collection. Its
        ''' place on screen then follows its DisplayIndex, not the order in which these fields are
        ''' declared.
        ''' </summary>
        Private Auftrag As ColumnHeader
        Private Datum As ColumnHeader
        Private m_KlarPris As Button
        Private GetDateiDatFromArchiveToolStripMenuItem As ToolStripMenuItem
        Private ExtrasToolStripMenuItem As ToolStripMenuItem
        Private entnahmeToolStripMenuItem As ToolStripMenuItem
        Private GotoPreviousArticle As ToolStripButton
        Private GotoNextArticle As ToolStripButton
        Private Komprimieren As ToolStripButton
        Private LeiLaLagerauskunftToolStripMenuItem As ToolStripMenuItem
        Private EmptyToolStripButton As ToolStripButton
        Private toolStripSeparator15 As ToolStripSeparator
        Private toolStripSeparator14 As ToolStripSeparator
        Private toolStripSeparator13 As ToolStripSeparator
        Private toolStripSeparator12 As ToolStripSeparator
        ''' <summary>
        ''' FileBookingToolStripButton is a ToolStripDropDownButton, so unlike the plain
        ''' ToolStripButton fields it carries its own DropDownItems collection. Menu items such as
        ''' Wareneingang and Umlagerung can be hung there.
        ''' </summary>
        Private FileBookingToolStripButton As ToolStripDropDownButton
        Private Wareneingang As ToolStripMenuItem
        Private Umlagerung As ToolStripMenuItem
        Private Preisspiegel As ToolStripButton
        Private Clear As ToolStripButton
        Private SelectAll As ToolStripButton
        Private MarkAsReturn As ToolStripButton
        Private Price As ToolStripButton
        Private Transfer As ToolStripButton
        Private FastAdd As ToolStripButton
        ''' <summary>
        ''' Hinzufügen and Ändern are non-ASCII identifiers, which Visual Basic accepts. The source
        ''' must be kept in an encoding that preserves these characters, or the names will stop
        ''' matching wherever they are referenced.
        ''' </summary>
        Private Hinzufügen As ToolStripButton
        Private Ändern As ToolStripButton
        Private DeleteAll As ToolStripButton
        Private SearchArticle As ToolStripButton
        Private ArticleDeepLink As ToolStripButton
        Private inventurToolStripMenuItem As ToolStripMenuItem
        ''' <summary>
        ''' m_QuickArticleInfo is a text box hosted inside a tool strip, and its typed content is
        ''' read through its Text property just like an ordinary TextBox.
        ''' </summary>
        Private m_QuickArticleInfo As ToolStripTextBox
        Private toolStripLabel1 As ToolStripLabel
        Private datanormJumboBearbeitenToolStripMenuItem As ToolStripMenuItem
        Private HelpRemoteSupportToolStripMenuItem As ToolStripMenuItem
        Private HelpOnlineToolStripMenuItem As ToolStripMenuItem
        Private LeiLaPrintLabelsToolStripMenuItem As ToolStripMenuItem
        ''' <summary>
        ''' LeiLaEtikettenToolStripComboBox and FileDirectoryLookupLocation are ToolStripComboBox
        ''' items. Their choice is read through SelectedItem or SelectedIndex, and SelectedIndex is
        ''' -1 while nothing is selected.
        ''' </summary>
        Private LeiLaEtikettenToolStripComboBox As ToolStripComboBox
        Private LeiLaEtikettenToolStripMenuItem As ToolStripMenuItem
        Private LeiLaInventurToolStripMenuItem As ToolStripMenuItem
        Private LeiLaReportsToolStripMenuItem As ToolStripMenuItem
        Private LeiLaStartenToolStripMenuItem As ToolStripMenuItem
        Private LeiLaToolStripMenuItem As ToolStripMenuItem
        Private toolStripSeparator11 As ToolStripSeparator
        Private datanormJumboErzeugenToolStripMenuItem As ToolStripMenuItem
        Private löschenToolStripMenuItem As ToolStripMenuItem
        Private toolStripSeparator10 As ToolStripSeparator
        Private auftragsdatenÄndernToolStripMenuItem1 As ToolStripMenuItem
        Private auftragsdatenÄndernToolStripMenuItem As ToolStripMenuItem
        Private toolStripSeparator9 As ToolStripSeparator
        Private ExcelDateiToolStripMenuItem As ToolStripMenuItem
        Private FileDirectoryLookupLocation As ToolStripComboBox
        Private toolStripSeparator8 As ToolStripSeparator
        Private listeaktualisierenToolStripMenuItem As ToolStripMenuItem
        Private FileSplitToolStripMenuItem As ToolStripMenuItem
        Private m_EAN As ColumnHeader
        ''' <summary>
        ''' m_DeleteArticlesAfterOnlineOrder is a CheckBox whose Checked property starts as False
        ''' until the designer or code sets it.
        ''' </summary>
        Private m_DeleteArticlesAfterOnlineOrder As CheckBox
        Private m_DirectOrderWithSelection As Button
        Private m_DirectOrder As Button
        Private FileReloadToolStripButton As ToolStripButton
        Private OptionsToolStripMenuItem As ToolStripMenuItem
        Private direktBuchenToolStripMenuItem As ToolStripMenuItem
        Private toolStripSeparator7 As ToolStripSeparator
        Private dispLieferanten As TextBox
        Private toolStripSeparator6 As ToolStripSeparator
        Private vollständigAnzeigenToolStripMenuItem As ToolStripMenuItem
        Private inOrdnerAnzeigenToolStripMenuItem As ToolStripMenuItem
        ''' <summary>
        ''' A ContextMenuStrip pops up on right-click only once it is assigned to a control's
        ''' ContextMenuStrip property. The item fields around it appear only after they are added to
        ''' its Items collection or to a parent item's DropDownItems.
        ''' </summary>
        Private AuftraegeContextMenuStrip As ContextMenuStrip
        Private ExportUGLPositionenContextMenuStrip As ToolStripMenuItem
        Private exportToolStripMenuItem As ToolStripMenuItem
        Private ImportUGLPositionenContextMenuStrip As ToolStripMenuItem
        Private ImportUGSPositionenContextMenuStrip As ToolStripMenuItem
        Private ImportCSVPositionenContextMenuStrip As ToolStripMenuItem
        Private importierenToolStripMenuItem As ToolStripMenuItem
        Private toolStripSeparator5 As ToolStripSeparator
        Private EditPositionenContextMenuStrip As ToolStripMenuItem
        Private DeleteSinglePositionenContextMenuStrip As ToolStripMenuItem
        Private DeleteAllCheckedPositionenContextMenuStrip As ToolStripMenuItem
        Private DeletePositionenContextMenuStrip As ToolStripMenuItem
        Private PositionenContextMenuStrip As ContextMenuStrip
        Private PositionenToolStrip As ToolStrip
        Private FileHelpToolStripButton As ToolStripButton
        Private toolStripSeparator4 As ToolStripSeparator
        Private FileConcatToolStripButton As ToolStripButton
        Private FileTransferToolStripButton As ToolStripButton
        Private FileCopyToolStripButton As ToolStripButton
        Private FileDeleteToolStripButton As ToolStripButton
        Private toolStripSeparator As ToolStripSeparator
        Private FilePrintToolStripButton As ToolStripButton
        Private FileSaveToolStripButton As ToolStripButton
        Private FileNewToolStripButton As ToolStripButton
        Private ItemDeleteToolStripMenuItem As ToolStripMenuItem
        Private ItemModifyToolStripMenuItem As ToolStripMenuItem
        Private ItemSearchToolStripMenuItem As ToolStripMenuItem
        Private toolStripSeparator2 As ToolStripSeparator
        Private FileConcatToolStripMenuItem As ToolStripMenuItem
        Private FileCopyToolStripMenuItem As ToolStripMenuItem
        Private FileTransferToolStripMenuItem As ToolStripMenuItem
        Private FileDeleteToolStripMenuItem As ToolStripMenuItem
        Private toolStripSeparator3 As ToolStripSeparator
        Private SortHelper As ColumnHeader
        ''' <summary>
        ''' backgroundWorker runs its DoWork handler on a thread-pool thread, so controls such as
        ''' m_qryProgressBar or the ListViews must not be touched there. They may be updated from
        ''' ProgressChanged or RunWorkerCompleted, which are raised on the UI thread when the worker
        ''' is started from it.
        ''' </summary>
        Private backgroundWorker As BackgroundWorker
        ''' <summary>
        ''' Starts as False like every unassigned Boolean field, so any code that tests it before it
        ''' is set sees loading as incomplete.
        ''' </summary>
        Private m_LoadingComplete As Boolean
        ''' <summary>
        ''' m_Total holds a String in its Text property, so any number shown there has to be
        ''' formatted when written and parsed when read back.
        ''' </summary>
        Private m_Total As TextBox
        Private m_Summe As ColumnHeader
        Private m_EK As ColumnHeader
        Private FileToolStrip As ToolStrip
        Private Positionen As ColumnHeader
        ''' <summary>
        ''' Setting Value on m_qryProgressBar outside its Minimum to Maximum range throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Private m_qryProgressBar As ProgressBar
        Private m_Menge As ColumnHeader
        Private m_Kurztext As ColumnHeader
        Private m_Lieferant As ColumnHeader
        Private m_ArtNr As ColumnHeader
        ''' <summary>
        ''' m_Preview and m_Auftraege hold ListViewItem objects whose SubItems line up by index with
        ''' the columns added to them. Index 0 is the item's own Text, and later columns follow in
        ''' the order they were added.
        ''' </summary>
        Private m_Preview As ListView
        Private m_Auftraege As ListView
        Private hilfeToolStripMenuItem As ToolStripMenuItem
        Private ItemAddToolStripMenuItem As ToolStripMenuItem
        Private ItemToolStripMenuItem As ToolStripMenuItem
        Private FileCloseToolStripMenuItem As ToolStripMenuItem
        Private toolStripSeparator1 As ToolStripSeparator
        Private FileSaveAsToolStripMenuItem As ToolStripMenuItem
        Private FileSaveToolStripMenuItem As ToolStripMenuItem
        Private FileNewToolStripMenuItem As ToolStripMenuItem
        Private FileToolStripMenuItem As ToolStripMenuItem
        Private menuAuftraege As MenuStrip
        ''' <summary>
        ''' These Protected fields are reachable from derived forms as well as this class, so
        ''' changing what they hold affects subclasses too. m_CurFileInUse starts as Nothing, and
        ''' the three Booleans start as False.
        ''' </summary>
        Protected m_CurFileInUse As String
        Protected m_IsModified As Boolean
        Protected m_AutoPreview As Boolean
        Protected m_UseLeiLa As Boolean
        ''' <summary>
        ''' The Private fields from here on start at their type defaults: Booleans are False,
        ''' Strings are Nothing, Integers are zero, and the ListView reference is Nothing.
        ''' </summary>
        Private m_DisplayJobsOnly As Boolean
        Private m_UGSHome As String
        Private m_Scanndy As Boolean
        Private m_LagerLightPro As Boolean
        Private m_ScanTypeOther As Boolean
        Private m_OtherFileExt As String
        Private m_UseReverseSearch As Boolean
        ''' <summary>
        ''' m_MaximalCountPositionsInPreview is zero until assigned, so a zero here is only the
        ''' default and not a chosen limit.
        ''' </summary>
        Private m_MaximalCountPositionsInPreview As Integer
        Private m_UseLeiLaOnline As Boolean
        Private m_ItemIsToBeModified As Boolean
        ''' <summary>
        ''' m_SearchLastFoundIndex starts at 0, which is also the index of the first ListView item.
        ''' Its default therefore cannot be told apart from a hit on that first item.
        ''' </summary>
        Private m_SearchLastFoundIndex As Integer
        Private m_SearchString As String
        ''' <summary>
        ''' m_BackgroundListView is a reference, so assigning an existing ListView to it shares that
        ''' control rather than copying it. m_BackgroundRowsPerPage stays zero until it is set.
        ''' </summary>
        Private m_BackgroundListView As ListView
        Private m_BackgroundRowsPerPage As Integer

#End Region '######

        ''' <summary>
        ''' Releases the form. When disposing is False the call comes from the finalizer, and
        ''' managed objects such as the component container may already have been finalized, so only
        ''' the base class runs on that path.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            ' components stays Nothing until something is added to it, so this check keeps Dispose
            ' from throwing on a form that never created a container.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container disposes every component that was added to it, which
                ' releases their resources together with the form.
                components.Dispose()
            End If
            ' Runs on both paths and after the container is released, so the base form still tears
            ' down its window handle and child controls even when components is Nothing.
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
