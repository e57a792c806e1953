/*
 * Edits the order-position list m_Preview, whose rows hold an article number, a quantity, a
 * supplier code, a short text, a unit price and a total in columns 0 to 5. Rows whose article
 * number starts with "--> " are alternatives added after the row they belong to; most handlers
 * work on the index range GetRootIndex..GetLastIndex of a row. The m_ItemIsToBeModified flag is
 * raised while checkboxes are set in code, so that PreviewItemCheck ignores those changes. Each
 * handler ends with FormatPreview, and content changes call MarkAsModified(true). SearchArtikel
 * keeps m_SearchString and m_SearchLastFoundIndex between calls, so a repeated search continues
 * from the last hit.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO.Compression;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using SeldaVel;

namespace GalvoTra
{
    public partial class Auftragsliste : Form
    {
        public void ItemDeleteToolStripMenuItemClick(object sender, EventArgs e)
        {
	        // nichts anzeigen?
            if (m_Preview.CheckedItems.Count == 0)
            {
                return;
            }

            // The confirmation runs only once at least one row is checked, and answering No leaves
            // the list untouched.
            if (Interaction.MsgBox("Alle ausgewählten Artikel werden gelöscht!\r\n\r\nWollen Sie fortfahren?",
                                    MsgBoxStyle.YesNo | MsgBoxStyle.Critical, "Warnung") == MsgBoxResult.No)
            {
                return;
            }

            // index only moves forward over unchecked rows. After a removal it stays on the first
            // removed position, which now holds the row that followed the removed range.
            int index = 0;
            do
            {
                ListViewItem currItem = m_Preview.Items[index];
                if (currItem.Checked)
                {
                    int nLastPosition;
                    // A checked row of any kind removes its whole range, from GetRootIndex to
                    // GetLastIndex, not just itself.
                    nLastPosition = GetRootIndex(currItem);

                    int ncntItems = GetLastIndex(currItem);
                    index = nLastPosition;
                    for (int i = nLastPosition; i <= ncntItems; i++)
                    {
                        // Each removal shifts the later rows up, so the same index is removed
                        // (last - root + 1) times. Example: root 3 and last 5 removes position 3
                        // three times, deleting the former rows 3, 4 and 5.
                        m_Preview.Items[index].Remove();
                    }
                }
                else
                {
                    index++;
                }
            } while (index < m_Preview.Items.Count);

            MarkAsModified(true);
            FormatPreview();
        }

		public void ItemModifyToolStripMenuItemClick(object sender, EventArgs e)
		{
            // When m_UseLeiLa is false the handler does nothing, not even FormatPreview.
            if (!m_UseLeiLa) { return; }
		    ListViewItem li;
		    Details dlg;
		    MsgBoxResult answer;
		    
		    li = m_Preview.FocusedItem;
		    if (Information.IsNothing(li))
		    {
		        Interaction.MsgBox("Kein Artikel gewählt. Bitte treffen Sie eine Auswahl.",MsgBoxStyle.Information,"Artikel ändern");
		        return;
		    }
		    
		    // Checking the focused row in code runs PreviewItemCheck, because the flag is not
		    // raised here. That handler unchecks the other rows of the range.
		    m_Preview.FocusedItem.Checked = true;
		    
		    // The dialog starts from the six column texts of the focused row.
		    dlg = new Details(li.SubItems[0].Text, li.SubItems[1].Text, li.SubItems[2].Text, li.SubItems[3].Text, li.SubItems[4].Text, li.SubItems[5].Text);
		    
		    // ShowDialog returns a DialogResult, and DialogResult.OK and MsgBoxResult.Ok share the
		    // value 1, so the cast comparison works.
		    answer = (MsgBoxResult)dlg.ShowDialog();
		    
		    if (answer == MsgBoxResult.Ok) 
		    {
		    
		        ListViewItem x;
		        x = li;

                double dEK;
		        int root = GetRootIndex(x);
		        int last = GetLastIndex(x);

		        // One unit price, taken from column 4 of the focused row, is used for every row of
		        // the range, alternatives included.
		        dEK = Common.StringToDouble(x.SubItems[4].Text);
		        
		        for (int i = root; i <= last; i++ )
		        {
		            // Column 5 becomes quantity times that price, formatted as currency. Example:
		            // quantity 2 and price 4,50 give 9,00. Column 1 gets the same quantity with
		            // three decimals on every row of the range.
		            m_Preview.Items[i].SubItems[5].Text = Strings.FormatCurrency(Convert.ToDouble(Conversions.ToDouble(dlg.GetMenge()) * dEK), -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
		            m_Preview.Items[i].SubItems[1].Text = Strings.FormatNumber(dlg.GetMenge(), 3, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault); ;
		        }

                MarkAsModified(true);
		    }
		    FormatPreview();
		}

		/// <summary>
		/// Unchecks and deselects every row, with the flag raised so that PreviewItemCheck does not
		/// react. The flag is false again on return.
		/// </summary>
		public void ItemClearToolStripMenuItemClick(object sender, EventArgs e)
		{
            m_ItemIsToBeModified = true;
            int index = 0;
            for (index = 0; index <= (m_Preview.Items.Count - 1); index++)
            {
                m_Preview.Items[index].Checked = false;
                m_Preview.Items[index].Selected = false;
            }

            m_ItemIsToBeModified = false;

            FormatPreview();
		}

		/// <summary>
		/// Negates the quantity in column 1 of every row, checked or not, and rounds it to two
		/// decimals without digit grouping. Example: 2 becomes -2 with two decimals, and a second
		/// run makes it positive again.
		/// </summary>
		public void ItemMarkAsReturnToolStripMenuItemClick(object sender, EventArgs e)
		{
		    double d;
            MarkAsModified(true);

		    foreach (ListViewItem li in m_Preview.Items)
		    {
		        d = Convert.ToDouble(Strings.FormatNumber(li.SubItems[1].Text,2,TriState.False,TriState.False,TriState.False));
		        li.SubItems[1].Text = Strings.FormatNumber(-1 * d, 2, TriState.False, TriState.False, TriState.False);
		    }
		    FormatPreview();
		}

		/// <summary>
		/// Within each range, checks the row with the lowest price in column 4. The root row starts
		/// as the best, and a later row replaces it only if its price is strictly lower.
		/// </summary>
		public void ItemSelectBestPriceToolStripMenuItemClick(object sender, EventArgs e)
		{
			m_ItemIsToBeModified = true;

			// ItemClearToolStripMenuItemClick sets m_ItemIsToBeModified back to false when it
			// ends, so the flag is raised again below before any checkbox changes.
			ItemClearToolStripMenuItemClick(null, null);
		
		    double lowestPrice = new double();

		    int index = 0;

            double price;            

            m_ItemIsToBeModified = true;

		    foreach (ListViewItem li in m_Preview.Items)
		    {
		        if (IsRootItem(li))
		        {
		            // Meeting a root row starts a new comparison. That row becomes the current
		            // best, with index pointing at it.
		            lowestPrice = Convert.ToDouble(Strings.FormatNumber(li.SubItems[4].Text, 2, TriState.False, TriState.False, TriState.False));
		            price = lowestPrice;
		            index = li.Index;
		            m_Preview.Items[index].Focused = true;
		            m_Preview.Items[index].Checked = true;
		        }
		        else
		        {
		            price = Convert.ToDouble(Strings.FormatNumber(li.SubItems[4].Text, 2, TriState.False, TriState.False, TriState.False));

		            // Prices are compared after rounding to two decimals. Example: root 10,00 with
		            // alternatives 9,50 and 9,80 leaves the 9,50 row checked; a tie keeps the
		            // earlier row.
		            if (price < lowestPrice)
		            {
		                lowestPrice = price;
		                m_Preview.Items[index].Focused = false;
		                m_Preview.Items[index].Checked = false;
		                index = li.Index;
		                m_Preview.Items[index].Focused = true;
		                m_Preview.Items[index].Checked = true;
		            }
		        }
		    }

			m_ItemIsToBeModified = false;

            FormatPreview();
		}

        
		/// <summary>
		/// A row counts as a root when its own index equals GetRootIndex for it. Root rows are
		/// checked; every other row is unchecked and deselected.
		/// </summary>
		public void ItemSelectAllToolStripMenuItemClick(object sender, EventArgs e)
		{
			m_ItemIsToBeModified = true;

			for (int index = 0; index <= (m_Preview.Items.Count - 1); index++)
			{
				if (index == GetRootIndex(m_Preview.Items[index]))
				{
					m_Preview.Items[index].Checked = true;
				}
				else
				{
					m_Preview.Items[index].Checked = false;
					m_Preview.Items[index].Selected = false;
				}
			}

			m_ItemIsToBeModified = false;

			FormatPreview();
		}

		/// <summary>
		/// After the dialog, an existing row with the same article number and supplier code gets
		/// the new quantity added to its range. Otherwise a new checked row and its alternatives
		/// are appended.
		/// </summary>
		public void ItemAddToolStripMenuItemClick(object sender, EventArgs e)
		{
            if (!m_UseLeiLa) { return; }
		    Details dlg;
            MsgBoxResult answer;
		    string sArtNr, sLieferantKurz, sLieferantKurztemp, sArtNrtemp;

		    dlg = new Details();
		    answer = (MsgBoxResult)dlg.ShowDialog();
		    ListViewItem found = default(ListViewItem);

            if (answer == MsgBoxResult.Ok)
            {
                MarkAsModified(true);
                sLieferantKurz = dlg.GetLieferantKuerzel();
                sArtNr = dlg.GetArtNr(); // entspricht dem Feld ArtNr(SilB), da keine Alternativen aufgebaut werden können, weil kein Lieferant ausgewählt ist

                foreach (ListViewItem li in m_Preview.Items)
                {
                    sLieferantKurztemp = li.SubItems[2].Text;
                    // Removing the "--> " marker lets an alternative row match by its bare article
                    // number.
                    sArtNrtemp = Strings.Replace(li.SubItems[0].Text, "--> ", "", 1, -1, CompareMethod.Binary);

                    // The foreach keeps overwriting found, so when several rows match, the last
                    // one in list order is used.
                    if (Operators.CompareString(sArtNrtemp, sArtNr, false) == 0
                    & Operators.CompareString(sLieferantKurztemp, sLieferantKurz, false) == 0)
                    {
                        found = li;
                    }
                }

                if (Information.IsNothing(found))
                {
                    string[] sa = {dlg.GetArtNr(), Strings.FormatNumber(dlg.GetMenge(), 3, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), dlg.GetLieferantKuerzel(), dlg.GetKurztext(), dlg.GetEK(), dlg.GetTotal()};

                    var myItem = new ListViewItem(sa, 0);
                    myItem.Checked = true;
                    m_Preview.Items.Add(myItem);
                    m_Preview.Items[m_Preview.Items.Count -1].Checked = true;

                    int iTmp;
                    // m_Auftraege must have a focused row. Its column 2 count is parsed as an
                    // integer and raised by one.
                    iTmp = Convert.ToInt32(m_Auftraege.FocusedItem.SubItems[2].Text) + 1;
                    m_Auftraege.FocusedItem.SubItems[2].Text = iTmp.ToString();// hinzugefügt: 1 position mehr dem Auftrag

                    ListView lastFound = dlg.GetAlternatives();
                    foreach (ListViewItem li1 in lastFound.Items)
                    {
                        // An alternative row takes the article number with the "--> " marker and
                        // the same quantity. Columns 1 to 3 of the alternative fill the supplier,
                        // text and price columns, and the total comes from the dialog.
                        string[] alternativeTexts = {"--> " + li1.SubItems[0].Text, Strings.FormatNumber(dlg.GetMenge(), 3, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), li1.SubItems[1].Text, li1.SubItems[2].Text, li1.SubItems[3].Text, dlg.GetTotal()};
                        var alternativeItem = new ListViewItem(alternativeTexts, 0);
                        m_Preview.Items.Add(alternativeItem);
                    }
                }
                else
                {
                    int index;
                    int root, last;
                    root = GetRootIndex(found);
                    last = GetLastIndex(found);
                    for (index = root; index <= last; index++)
                    {
                        // The added amount is summed with the stored quantity on every row of the
                        // range, using the current culture to parse. Example: 2,000 plus 1 gives
                        // 3,000.
                        m_Preview.Items[index].SubItems[1].Text = Strings.FormatNumber(double.Parse(m_Preview.Items[index].SubItems[1].Text) + double.Parse(dlg.GetMenge()), 3, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
                    }
                }
            }

            FormatPreview();
		}

        /// <summary>
        /// Gives each range radio-button behaviour: the row the user changed keeps its new state
        /// and every other row of its range is unchecked. Example: range 4..6 with row 5 checked
        /// leaves only row 5 checked.
        /// </summary>
        private void PreviewItemCheck(object sender, EventArgs e)
        {
            // Setting Checked below raises this event again. The flag makes those nested calls
            // return at once.
            if (m_ItemIsToBeModified) { return; }
            m_ItemIsToBeModified = true;

            bool b;
            int i;

            var myArgs = ((ItemCheckedEventArgs)e).Item;
            i = myArgs.Index;
            b = myArgs.Checked;

            for (int index = GetRootIndex(myArgs); index <= GetLastIndex(myArgs); index++)
            {
                if (index == i)
                {
                    m_Preview.Items[index].Checked = b;
                }
                else
                {
                    m_Preview.Items[index].Checked = false;
                }
            }

            m_ItemIsToBeModified = false;

            FormatPreview();
        }

        public void ItemToolStripMenuItemClick(object sender, EventArgs e)
        {
            ManageActiveOptions();
        }

        /// <summary>
        /// Rebuilds the supplier buttons in PositionenToolStrip from GetListOfGH. It reuses the
        /// image of the old buttons and sets the visibility of FileBookingToolStripButton from the
        /// registry value DoLeiLaBilling.
        /// </summary>
        private void ShowPositionenToolStripButtons()
        {

            int iCount = -1;
            int[] iRem = null;
            Image firstImage = null;
            List<string> lGHs = new List<string>();

            // alle label entfernen
            foreach (ToolStripItem tsi in this.PositionenToolStrip.Items)
            {
                // Items cannot be removed while the collection is being enumerated, so the indexes
                // of the tagged buttons are collected first. firstImage keeps the last non-null
                // image it meets.
                if (Operators.ConditionalCompareObjectEqual(tsi.Tag, "ToolStripItemLieferant", false))
                {
                    tsi.Visible = false;
                    if (!(tsi.Image == null))
                    {
                        firstImage = tsi.Image;
                    }
                    iCount++;
                    iRem = (int[])Utils.CopyArray(iRem, new int[iCount + 1]);
                    iRem[iCount] = this.PositionenToolStrip.Items.IndexOf(tsi);
                }
            }
            // The indexes were collected in ascending order. Removing from the highest down keeps
            // the remaining indexes valid.
            while (iCount >= 0)
            {
                this.PositionenToolStrip.Items.RemoveAt(iRem[iCount]);
                iCount--;
            }

            lGHs = GetListOfGH();

            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Auftragsliste));

            foreach (string s in lGHs)
            {
                var MyStripButton = new ToolStripButton();
                if ("??" == s)
                {
                    MyStripButton.Text = "Unbekannter Grosshändler";
                    MyStripButton.Name = "Unknown";
                }
                else
                {
                    MyStripButton.Text = s;
                    MyStripButton.Name = s;
                }
                MyStripButton.Tag = "ToolStripItemLieferant";
                MyStripButton.Image = firstImage;
                // Each button is inserted at position 0, so the buttons appear in reverse list
                // order, ahead of the fixed items.
                PositionenToolStrip.Items.Insert(0, MyStripButton);
                MyStripButton.Click += SelectGHClicked;
            }

            // A missing registry value defaults to "Ja", which shows the button.
            if ((Operators.CompareString(Common.GetRegKeyValue("Allgemein", "DoLeiLaBilling", "Ja"), "Ja", false) == 0))
            {
                FileBookingToolStripButton.Visible = true;
            }
            else
            {
                FileBookingToolStripButton.Visible = false;
            }

        }

        /// <summary>
        /// Handles a supplier button: in each range it checks the first row whose supplier code
        /// matches and unchecks every non-matching row. It then calls ReorgPositions, refreshes the
        /// list, and colours the clicked button.
        /// </summary>
        void SelectGHClicked(Object sender, EventArgs e)
        {
            m_ItemIsToBeModified = true;
            // ToolStripItem.ToString returns the button text. The display text for "??" is mapped
            // back to that code on the next lines.
            string sLief = sender.ToString();
            bool firstFound;
            string sFirstGH;

            if (Operators.CompareString(sLief, "Unbekannter Grosshändler", false) == 0)
            {
                sFirstGH = "??";

            }
            else
            {
                sFirstGH = sLief;
            }
            firstFound = false;

            foreach (ListViewItem li in m_Preview.Items)
            {
                // A root row resets firstFound, so only the first match per range is checked.
                // Later matches in the same range keep their current state.
                if (IsRootItem(li))
                {
                    firstFound = false;
                }
                if (Operators.CompareString(li.SubItems[2].Text, sFirstGH, false) == 0)
                {
                    if (!firstFound)
                    {
                        li.Checked = true;
                        firstFound = true;
                    }
                }
                else
                {
                    li.Checked = false;
                    li.Selected = false;
                }
            }
            ReorgPositions(sLief);
            FormatPreview();

            foreach (object o in PositionenToolStrip.Items)
            {

                if (Operators.CompareString(o.GetType().ToString(), "System.Windows.Forms.ToolStripButton", false) == 0)
                {
                    // Only the button whose text equals the clicked text is recoloured. The
                    // colours of the other buttons are not reset here.
                    if (Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(o, null, "Text", new object[0], null, null, null), sLief, false))
                    {
                        NewLateBinding.LateSet(o, null, "BackColor", new object[] { System.Drawing.Color.LightBlue }, null, null);
                        NewLateBinding.LateSet(o, null, "ForeColor", new object[] { System.Drawing.Color.White }, null, null);
                    }
                }
            }

            m_ItemIsToBeModified = false;
        }


        public void PreviewDoubleClicked(object sender, EventArgs e)
		{
			ItemModifyToolStripMenuItemClick(sender, e);
		}

        public void ItemQuickAddToolStripMenuItemClick(object sender, EventArgs e)
        {
            if (!m_UseLeiLa) { return; }

            QuickAdd qa;
            Details dlg;
            ListViewItem lvi;
            string sArtNr, sLieferantKurz, sLieferantKurztemp, sArtNrtemp;

            qa = new QuickAdd();

            // Repeats until the quick dialog is left with anything but OK or with an empty article
            // number. Each pass starts with amount "1,0".
            while ((DialogResult.OK == qa.DoQuickAdd("", "1,0")) && (qa.GetArtNo().Length > 0))
            {
                // The Details dialog is never shown. RetrieveData fills it from the article number
                // and amount, and its getters are read below.
                dlg = new Details(qa.GetArtNo(), Conversions.ToString(qa.GetAmount()), "", "", "", "");
                dlg.RetrieveData(null, null);
                MarkAsModified(true);
                sLieferantKurz = dlg.GetLieferantKuerzel();
                sArtNr = dlg.GetArtNr(); // entspricht dem Feld ArtNr(SilB), da keine Alternativen aufgebaut werden können, weil kein Lieferant ausgewählt ist

                lvi = null;

                foreach (ListViewItem li in m_Preview.Items)
                {
                    sLieferantKurztemp = li.SubItems[2].Text;
                    sArtNrtemp = Strings.Replace(li.SubItems[0].Text, "--> ", "", 1, -1, CompareMethod.Binary);

                    if (Operators.CompareString(sArtNrtemp, sArtNr, false) == 0
                    & Operators.CompareString(sLieferantKurztemp, sLieferantKurz, false) == 0)
                    {
                        lvi = li;
                    }
                }

                if (Information.IsNothing(lvi))
                {
                    string[] sa = { dlg.GetArtNr(), Strings.FormatNumber(dlg.GetMenge(), 3, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), dlg.GetLieferantKuerzel(), dlg.GetKurztext(), dlg.GetEK(), dlg.GetTotal() };

                    var myItem = new ListViewItem(sa, 0);
                    myItem.Checked = true;
                    // Items.Add returns the added row, which is kept so it can be scrolled into
                    // view after its alternatives are appended.
                    ListViewItem li = m_Preview.Items.Add(myItem);

                    int iTmp;
                    iTmp = Convert.ToInt32(m_Auftraege.FocusedItem.SubItems[2].Text) + 1;
                    m_Auftraege.FocusedItem.SubItems[2].Text = iTmp.ToString();// hinzugefügt: 1 position mehr dem Auftrag

                    ListView lastFound = dlg.GetAlternatives();
                    foreach (ListViewItem li1 in lastFound.Items)
                    {
                        string[] alternativeTexts = { "--> " + li1.SubItems[0].Text, Strings.FormatNumber(dlg.GetMenge(), 3, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), li1.SubItems[1].Text, li1.SubItems[2].Text, li1.SubItems[3].Text, dlg.GetTotal() };
                        var alternativeItem = new ListViewItem(alternativeTexts, 0);
                        m_Preview.Items.Add(alternativeItem);
                    }
                    li.Checked = true;
                    li.EnsureVisible();
                }
                else
                {
                    int index;
                    int root, last;
                    root = GetRootIndex(lvi);
                    last = GetLastIndex(lvi);
                    for (index = root; index <= last; index++)
                    {
                        m_Preview.Items[index].SubItems[1].Text = Strings.FormatNumber(double.Parse(m_Preview.Items[index].SubItems[1].Text) + double.Parse(dlg.GetMenge()), 3, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
                    }
                }

                FormatPreview();
            }
        }

        /// <summary>
        /// Looks up rows in three steps from the last hit onward: article numbers starting with the
        /// first search term, then alternative numbers starting with "--&gt; " plus that term, then
        /// short texts in column 3 containing every term.
        /// </summary>
        public void SearchArtikel(string p_SearchString)     // 2017-06-26
        {
            m_Preview.Focus();

            if (p_SearchString.Length == 0) // reset
            {
                m_SearchLastFoundIndex = -1;
                m_SearchString = "";
                return;
            }

            // The same text as before continues the search one row past the last hit. A different
            // text starts over from -1.
            if (Operators.CompareString(m_SearchString, p_SearchString, false) == 0)  // weitersuchen
            {
                m_SearchLastFoundIndex++;
                // Passing the last row asks whether to wrap around. A -1 start is then treated as
                // 0.
                if (m_SearchLastFoundIndex >= m_Preview.Items.Count)
                {
                    if (Interaction.MsgBox("Ende der Materialpositionen erreicht.\r\n\r\nSoll die Suche wieder von vorne beginnen?", MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Artikel finden...") == MsgBoxResult.Yes)
                    {
                        m_SearchLastFoundIndex = -1;
                    }
                    else
                    {
                        return;
                    }
                }
            }
            else
            {
                m_SearchString = p_SearchString;
                m_SearchLastFoundIndex = -1;
            }

            List<string> lSearchPattern = new List<string>();
            // Common.SplitRawData provides the terms. The first term is used for the
            // article-number lookups.
            lSearchPattern = Common.SplitRawData(p_SearchString);
            
            foreach (ListViewItem li in m_Preview.Items)
            {
                li.Focused = false;
                li.Selected = false;
            }

            // erst die Originalitems
            ListViewItem lvi = new ListViewItem();
            // FindItemWithText compares only column 0, matches rows whose text starts with the
            // term, and ignores case. A start index of -1 is passed as 0.
            lvi = m_Preview.FindItemWithText(lSearchPattern[0], false, Conversions.ToInteger(Interaction.IIf(m_SearchLastFoundIndex < 0, 0, m_SearchLastFoundIndex)));
            if (!Information.IsNothing(lvi))
            {
                m_SearchLastFoundIndex = lvi.Index;
                lvi.Focused = true;
                lvi.Selected = true;
                lvi.EnsureVisible();
                return;
            }
            // dann die eigentlichen Artikel
            lvi = m_Preview.FindItemWithText("--> " + lSearchPattern[0], false, Conversions.ToInteger(Interaction.IIf(m_SearchLastFoundIndex < 0, 0, m_SearchLastFoundIndex)));
            if (!Information.IsNothing(lvi))
            {
                m_SearchLastFoundIndex = lvi.Index;
                lvi.Focused = true;
                lvi.Selected = true;
                lvi.EnsureVisible();
                return;
            }

            // alle weiteren prüfen, sofern nichts gefunden wurde
            foreach (ListViewItem lvix in m_Preview.Items)
            {
                // A row matches when each term occurs in column 3, ignoring case. Example: "rohr
                // 20" needs both "ROHR" and "20" in the short text.
                int termcount = lSearchPattern.Count;
                if (lvix.Index >= m_SearchLastFoundIndex)
                {
                    string lookIn = lvix.SubItems[3].Text;

                    foreach (string skey in lSearchPattern)
                    {
                        if (Strings.InStr(lookIn.ToUpper(), skey.ToUpper(), CompareMethod.Binary) != 0)
                        {
                            termcount--;
                        }
                    }
                    if (termcount == 0)
                    {
                        lvix.Focused = true;
                        lvix.Selected = true;
                        lvix.EnsureVisible();
                        m_SearchLastFoundIndex = lvix.Index;
                        return;
                    }
                }
            }


            // -1 means this search began at the top and found nothing. Otherwise
            // m_SearchLastFoundIndex is set to the row count and the search runs again; the
            // same-text branch then passes the end and asks whether to wrap.
            if (m_SearchLastFoundIndex == -1)
            {
                Interaction.MsgBox("Artikel mit Suchmuster '" + p_SearchString + "' nicht gefunden!", MsgBoxStyle.Exclamation);
            }
            else
            {
                m_SearchLastFoundIndex = m_Preview.Items.Count;
                SearchArtikel(m_SearchString); // if err.handling will be added, then it's -> there
            }
        }

        /// <summary>
        /// Earlier search variant that counts from 0 instead of -1 and stores m_SearchString on
        /// every call. When nothing more is found, it hands over to SearchArtikel.
        /// </summary>
        public void OldSearchArtikel(string p_SearchString)     // 2017-06-26
        {
            m_Preview.Focus();

            if (p_SearchString.Length == 0) // reset
            {
                m_SearchLastFoundIndex = 0;
                m_SearchString = "";
                return;
            }

            if (Operators.CompareString(m_SearchString, p_SearchString, false) == 0)  // weitersuchen
            {
                m_SearchLastFoundIndex++;
                if (m_SearchLastFoundIndex >= m_Preview.Items.Count)
                {
                    if (Interaction.MsgBox("Ende der Materialpositionen erreicht.\r\n\r\nSoll die Suche wieder von vorne beginnen?", MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Artikel finden...") == MsgBoxResult.Yes)
                    {
                        m_SearchLastFoundIndex = 0;
                    }
                    else
                    {
                        return;
                    }
                }
            }
            else
            {
                m_SearchLastFoundIndex = 0;
            }
            m_SearchString = p_SearchString;

            int cur;
            List<string> lSearchPattern = new List<string>();
            lSearchPattern = Common.SplitRawData(p_SearchString);

            foreach (ListViewItem li in m_Preview.Items)
            {
                li.Focused = false;
                li.Selected = false;
            }
            
            cur = m_SearchLastFoundIndex;

            // erst die Originalitems
            ListViewItem lvi = new ListViewItem();
            lvi = m_Preview.FindItemWithText(lSearchPattern[0], false, m_SearchLastFoundIndex); ;
            if (!Information.IsNothing(lvi))
            {
                cur = lvi.Index;
            }
            // dann die eigentlichen Artikel
            lvi = m_Preview.FindItemWithText("--> " + lSearchPattern[0], false, m_SearchLastFoundIndex);            
            // When an alternative match is found at or after cur, the plain prefix search is
            // repeated and replaces it. An alternative is kept only if it lies before the plain
            // match. Example: plain hit at 8 and alternative at 5 selects row 5.
            if (!Information.IsNothing(lvi) && lvi.Index >= cur)
            {
                lvi = m_Preview.FindItemWithText(lSearchPattern[0], false, m_SearchLastFoundIndex);                
            }
            if (!Information.IsNothing(lvi))
            {                
                lvi.Focused = true;
                lvi.Selected = true;
                lvi.EnsureVisible();
                m_SearchLastFoundIndex = lvi.Index;
                return;
            }

            // alle weiteren prüfen, sofern nichts gefunden wurde
            foreach (ListViewItem lvix in m_Preview.Items)
            {
                int termcount = lSearchPattern.Count;
                if (lvix.Index >= m_SearchLastFoundIndex)
                {
                    string lookIn = lvix.SubItems[3].Text;
                    
                    foreach (string skey in lSearchPattern)
                    {
                        if (Strings.InStr(lookIn.ToUpper(), skey.ToUpper(), CompareMethod.Binary) != 0)
                        {
                            termcount--;
                        }
                    }
                    if (termcount == 0)
                    {
                        lvix.Focused = true;
                        lvix.Selected = true;
                        lvix.EnsureVisible();
                        m_SearchLastFoundIndex = lvix.Index;
                        return;
                    }
                }
            }


            // Here 0 plays the role that -1 has in SearchArtikel, meaning the search started at
            // the top.
            if (m_SearchLastFoundIndex == 0)
            {                
                Interaction.MsgBox("Artikel mit Suchmuster '" + p_SearchString + "' nicht gefunden!", MsgBoxStyle.Exclamation);                
            }
            else
            {
                m_SearchLastFoundIndex = m_Preview.Items.Count;
                SearchArtikel(m_SearchString); // if err.handling will be added, then it's -> there
            }
        }

        /// <summary>
        /// Repeats the last search text, so it moves on to the next hit, or resets the search when
        /// no text is stored.
        /// </summary>
        public void SearchArtikel()     // 2017-06-26
        {
            SearchArtikel (m_SearchString);   
        }

        public void ItemSearchToolStripMenuItemClick(object sender, EventArgs e)
        {
            string sInput;
            
            // The box is pre-filled with the last search text. Cancel returns an empty string,
            // which resets the search state.
            sInput = Interaction.InputBox("Geben Sie eine Artikel-Nr, EAN oder ggfs. mehrfache Teiles des Kurztextes ein:\r\n\r\nWeitersuchen mit F3", "Artikel finden...", m_SearchString);
            SearchArtikel(sInput);
        }


    }
}
