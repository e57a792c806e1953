' Fills a form with fixed sample data: a tree of order positions and a grid of orders. Each
' top-level tree node holds an article line, and its child nodes hold further lines under it.
' InitializeComponent must run first, because the tree and the grid are created there.
Namespace GalvoTra
Public Class AuftragsListeNew

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


        ' Nodes.Item(0), (1) and (2) point to top-level nodes by the order they were added, so
        ' inserting a node earlier shifts these indexes.
        Me.m_PositionsBaum.Nodes.Add(PrepareNodeData("HT-B5045", "HT Bogen DN40 45 Gr", "5,00", "GC", "0,46 €", "2,30 €"))
        Me.m_PositionsBaum.Nodes.Item(0).Nodes.Add(PrepareNodeData("12345678", "Bogen HT DN40 45 Gr", "5,00", "RuF", "0,46 €", "2,30 €"))
        Me.m_PositionsBaum.Nodes.Item(0).Nodes.Add(PrepareNodeData("HTB5045", "Bogen HT DN40 45 Gr", "5,00", "EK", "0,46 €", "2,30 €"))
        Me.m_PositionsBaum.Nodes.Add(PrepareNodeData("PPB1545a", "Bogen Profipress 15mm 45 GR AG", "5,00", "EK", "0,46 €", "2,30 €"))
        Me.m_PositionsBaum.Nodes.Item(1).Nodes.Add(PrepareNodeData("BPROB1545a", "Bogen Profipress 15mm 45 GR AG", "5,00", "BAC", "0,46 €", "2,30 €"))

        ' Plain strings are added here without PrepareNodeData, so these nodes carry no padded
        ' columns.
        Me.m_PositionsBaum.Nodes.Add("SPP4045A")
        Me.m_PositionsBaum.Nodes.Item(2).Nodes.Add("210010001")
        Me.m_PositionsBaum.Nodes.Item(2).Nodes.Add("210010001")
        Me.m_PositionsBaum.Nodes.Item(2).Nodes.Add("210010001")

        InitDataSet()

    End Sub

    Function PrepareNodeData(ByVal p_ArticleNo As String, _
                             ByVal p_ArticleText As String, _
                             ByVal p_Amount As String, _
                             ByVal p_Deliverer As String, _
                             ByVal p_Netto As String, _
                             ByVal p_Total As String) As String

        ' Text fields are padded on the right and numbers on the left, giving column widths 17, 4,
        ' 80, 10, 10 and 10. The supplier is placed second, unlike in the parameter order.
        ' PadRight and PadLeft never cut text, so longer values widen their column.
        Dim Result As String = p_ArticleNo.PadRight(17) & ControlChars.Tab
        Result &= p_Deliverer.PadRight(4) & ControlChars.Tab
        Result &= p_ArticleText.PadRight(80) & ControlChars.Tab
        Result &= p_Amount.PadLeft(10) & ControlChars.Tab
        Result &= p_Netto.PadLeft(10) & ControlChars.Tab
        Result &= p_Total.PadLeft(10)

        Return (Result)
    End Function

    Private Sub InitDataSet()
        With Me.m_DataGridView
            ' Existing columns are removed before the grid is rebuilt, so Rows.Add values below
            ' map by position, with the checkbox first.
            .Columns.Clear()

            Dim DatagridMarks As New DataGridViewCheckBoxColumn
            DatagridMarks.HeaderText = ""
            .Columns.Add(DatagridMarks)
            .Columns.Add("0", "Auftrag")
            .Columns.Add("1", "Positionen")
            .Columns.Add("2", "Datum")

            .Columns.Add("3", "")

            .Columns.Add("4", "")
            .Columns.Add("4", "")


            ' A row with fewer values than columns leaves its trailing cells empty. This row fills
            ' 4 of 7.
            .Rows.Add(True, "TEST_TOAST_20140613.UGS", "3", Date.Today().ToShortDateString())

            .Rows.Add(True, "Artikel-Nr", "Menge", "Beschreibung", "EK", "Summe")
            .Rows.Add(True, "HTB4045", "23", "HT-Bogen DN 40 45 Grad", "1,36 €", "25,66 €")

            .Rows.Add(False, "SCHNEIDER_UGS_20140613.UGS", "3", Date.Today().ToShortDateString())

        End With

        ' The columns are resized after the rows are added, so the widths fit the cell text.
        Me.m_DataGridView.AutoResizeColumns()
    End Sub

End Class
End Namespace
