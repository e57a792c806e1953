/*
 * Runs the file, item and context-menu commands of the job list form. Each job is a file in
 * m_UGSHome, and its name is in column 1 of m_Auftraege. The commands build the full path from
 * that name, act on the file, and then call GetFiles to rebuild the list. Transfer, booking and
 * printing work on the rows of m_Preview. Commands that read the preview first spin on
 * backgroundWorker.IsBusy with Application.DoEvents until loading has finished. Printing assigns
 * pd, which moves the PrintPage subscription to the new document, and pd_PrintPage continues from
 * the shared CurrRow on each page.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace GalvoTra
{
	public partial class Auftragsliste : Form
	{
		/// <summary>
		/// Deletes every selected job file after one confirmation. The prompt names the file when
		/// one job is selected and asks a general question when several are.
		/// </summary>
		public void FileDeleteToolStripMenuItemClick(object sender, EventArgs e)
		{
			if (m_Auftraege.SelectedItems.Count == 0)
			{
				Interaction.MsgBox("Kein Auftrag gewählt.", MsgBoxStyle.Critical, "Löschen...");
			}
			else
			{
				string pathToDelete;
				if (m_Auftraege.SelectedItems.Count > 1)
				{
					pathToDelete = "Alle gewählten Aufträge wirklich löschen?";
				}
				else
				{
					pathToDelete = m_Auftraege.SelectedItems[0].SubItems[1].Text + " löschen?";
				}
				if (Interaction.MsgBox(pathToDelete, MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Löschen...") == MsgBoxResult.Yes)
				{
					int first = 0;
					int last = m_Auftraege.SelectedItems.Count - 1;
					int index = first;
					// The selection is read by index while the files are deleted, because the list
					// is only rebuilt afterwards by GetFiles and the indices stay valid until
					// then.
					while (index <= last)
					{
						pathToDelete = m_UGSHome + "\\" + m_Auftraege.SelectedItems[index].SubItems[1].Text;
						File.Delete(pathToDelete);
						index++;
					}
				}
			}
			// Runs on every path, including no selection and a No answer, so the list and the
			// enabled commands always match the folder again.
			GetFiles();
			ManageActiveOptions();
			Text = "MITETOR-Lagerfuchs Ver. " + GetType().Assembly.GetName().Version.ToString();
		}
		/// <summary>
		/// Copies exactly one selected job next to itself. No selection, or more than one selected
		/// job, stops with a message before any file is touched.
		/// </summary>
		public void FileCopyToolStripMenuItemClick(object sender, EventArgs e)
		{
			if (m_Auftraege.SelectedItems.Count == 0)
			{
				Interaction.MsgBox("Kein Auftrag gewählt.", MsgBoxStyle.Critical, "Kopieren...");
				return;
			}
			if (m_Auftraege.SelectedItems.Count > 1)
			{
				Interaction.MsgBox("Sie können nur jeweils einen Auftrag kopieren. Bitte ändern Sie die Auswahl.", MsgBoxStyle.Critical, "Kopieren...");
				return;
			}
			string path = m_UGSHome + "\\" + m_Auftraege.SelectedItems[0].SubItems[1].Text;
			string extension = Path.GetExtension(path);
			// The extension is cut off and put back after the suffix, e.g. "A.ugs" becomes
			// "A_Kopie.ugs". An existing copy is not overwritten.
			string destFileName = Strings.Mid(path, 1, path.Length - extension.Length) + "_Kopie" + extension;
			if (File.Exists(destFileName))
			{
				Interaction.MsgBox(Path.GetFileName(destFileName) + " existiert bereits.", MsgBoxStyle.Critical, "Kopieren...");
				return;
			}
			// File.Copy without the overwrite flag does not replace an existing file. The list is
			// refreshed only after a successful copy.
			File.Copy(path, destFileName);
			GetFiles();
		}
		/// <summary>
		/// CancelAsync only requests cancellation, and the worker must notice it. Close follows
		/// whether or not a load was running.
		/// </summary>
		public void FileCloseToolStripMenuItemClick(object sender, EventArgs e)
		{
			if (backgroundWorker.IsBusy)
			{
				backgroundWorker.CancelAsync();
			}
			Close();
		}
		/// <summary>
		/// Asks for a file name and an optional order number. An empty name, which is also what
		/// InputBox returns on Cancel, stops without creating anything.
		/// </summary>
		public void FileNewToolStripMenuItemClick(object sender, EventArgs e)
		{
			string text = Interaction.InputBox("Dateiname?", base.Text + "- Auftrag anlegen");
			if (text.Length == 0)
			{
				return;
			}
			string aufnr = Interaction.InputBox("Auftragsnummer (optional)?", base.Text + "- Auftrag anlegen");
			// The instance with an empty path is only used to call Create. The object Create
			// returns is the one that counts, and it is Nothing on failure.
			UGSFile uGSFile = new UGSFile("");
			UGSFile createdFile = uGSFile.Create(text, aufnr, true, "", "");
			if (Information.IsNothing(createdFile))
			{
				Interaction.MsgBox("Auftrag konnte nicht erzeugt werden!", MsgBoxStyle.Critical, Text);
			}
			else
			{
				GetFiles();
			}
		}
		/// <summary>
		/// Creates a new job named "unbenannt", writes the preview rows into it, and then selects
		/// the new entry so that m_CurFileInUse names it.
		/// </summary>
		public void FileSaveAsToolStripMenuItemClick(object sender, EventArgs e)
		{
			UGSFile uGSFile = new UGSFile("");
			uGSFile = uGSFile.Create("unbenannt", "", true, "", "");
			if (Information.IsNothing(uGSFile))
			{
				return;
			}
			// Clears the modified flag before saving, because the preview contents are now stored
			// in the new file.
			MarkAsModified(false);
			uGSFile.Save(m_Preview);
			GetFiles();
			// FindItemWithText with subitem search starts at index 0 and returns the first item or
			// subitem whose text begins with the file name. If nothing matches, the selection and
			// m_CurFileInUse stay as they were.
			ListViewItem listViewItem = m_Auftraege.FindItemWithText(uGSFile.GetFilename(), true, 0);
			if (!Information.IsNothing(listViewItem))
			{
				m_Auftraege.Items[listViewItem.Index].Selected = true;
				m_Auftraege.Items[listViewItem.Index].Focused = true;
				m_CurFileInUse = uGSFile.GetFilename();
			}
			ManageActiveOptions();
		}
		/// <summary>
		/// Sends more than one selected job to the batch transfer. No selection stops with a
		/// message. A single job opens the transfer dialog for the focused item.
		/// </summary>
		public void FileTransferToolStripMenuItemClick(object sender, EventArgs e)
		{
			if (m_Auftraege.SelectedItems.Count > 1)
			{
				TransferSelectedJobs(m_Auftraege.SelectedItems);
				return;
			}
			if (m_Auftraege.SelectedItems.Count == 0)
			{
				Interaction.MsgBox("Kein Auftrag ausgewählt. Übertragung wird abgebrochen!", MsgBoxStyle.Information, null);
				return;
			}
			TransmitData transmitData = new TransmitData(m_UGSHome + "\\" + m_Auftraege.FocusedItem.SubItems[1].Text, m_Preview, false);
			// Waits until the background load of the preview is complete, because the dialog reads
			// m_Preview.
			while (backgroundWorker.IsBusy)
			{
				Application.DoEvents();
			}
			transmitData.ShowDialog();
			if (transmitData.PrintProtocol())
			{
				PrintPreview();
			}
			// When the option is checked, the transferred articles are removed from the preview
			// through the item delete handler.
			if (m_DeleteArticlesAfterOnlineOrder.Checked)
			{
				ItemDeleteToolStripMenuItemClick(sender, e);
			}
			// The job list is reloaded only when the dialog reports that it changed the task list.
			if (transmitData.IsTaskListModified())
			{
				FileReloadToolStripButtonClick(null, null);
			}
		}
		/// <summary>
		/// Groups the checked preview rows by column 2 and sends one transfer for each value
		/// returned by GetListOfGH. For example, with values "A" and "B" and checked rows A, A, C,
		/// there is one transfer of two rows to "A", none to "B", and the C row is not sent.
		/// </summary>
		public void ItemTransferToolStripMenuItemClick(object sender, EventArgs e)
		{
			TransmitData transmitData = new TransmitData(m_UGSHome + "\\" + m_Auftraege.FocusedItem.SubItems[1].Text, m_Preview, false);
			ListView listView = new ListView();
			IEnumerator<string> enumerator = GetListOfGH().GetEnumerator();
			while (enumerator.MoveNext())
			{
				string current = enumerator.Current;
				// The temporary list is emptied for each group, so every transfer carries only
				// that group's rows.
				listView.Items.Clear();
				IEnumerator enumerator2 = m_Preview.CheckedItems.GetEnumerator();
				while (enumerator2.MoveNext())
				{
					ListViewItem listViewItem = (ListViewItem)enumerator2.Current;
					if (Operators.CompareString(listViewItem.SubItems[2].Text, current, TextCompare: false) == 0)
					{
						// A ListViewItem can belong to only one ListView, so a clone is added
						// instead of the row that m_Preview still owns.
						listView.Items.Add((ListViewItem)listViewItem.Clone());
					}
				}
				if (listView.Items.Count > 0)
				{
					transmitData.Transfer(listView, current);
				}
			}
			if (m_DeleteArticlesAfterOnlineOrder.Checked)
			{
				ItemDeleteToolStripMenuItemClick(sender, e);
			}
		}
		/// <summary>
		/// Opens the price comparison over the preview rows. If the user asks for a search, the
		/// chosen article is searched for in the preview.
		/// </summary>
		public void PreisspiegelClicked(object sender, EventArgs e)
		{
			Preispiegel preispiegel = new Preispiegel(m_Preview);
			preispiegel.ShowDialog();
			if (preispiegel.SearchSelected())
			{
				SearchArtikel(preispiegel.GetSelectedArtikel());
			}
		}
		/// <summary>
		/// InitClass runs after the options dialog closes, whatever the dialog returned.
		/// </summary>
		public void OptionsToolStripMenuItemClick(object sender, EventArgs e)
		{
			Options options = new Options();
			options.ShowDialog();
			InitClass();
		}
		/// <summary>
		/// These toolbar buttons forward to the matching menu handlers so that both share one code
		/// path. The print button goes straight to the preview.
		/// </summary>
		public void FileNewToolStripButtonClick(object sender, EventArgs e)
		{
			FileNewToolStripMenuItemClick(sender, e);
		}
		public void FileSaveToolStripButtonClick(object sender, EventArgs e)
		{
			FileSaveToolStripMenuItemClick(sender, e);
		}
		public void FilePrintToolStripButtonClick(object sender, EventArgs e)
		{
			PrintPreview();
		}
		public void FileDeleteToolStripButtonClick(object sender, EventArgs e)
		{
			FileDeleteToolStripMenuItemClick(sender, e);
		}
		public void FileCopyToolStripButtonClick(object sender, EventArgs e)
		{
			FileCopyToolStripMenuItemClick(sender, e);
		}
		public void FileConcatToolStripButtonClick(object sender, EventArgs e)
		{
			FileConcatToolStripMenuItemClick(sender, e);
		}
		/// <summary>
		/// If the current job was changed, the user is asked first. Cancel leaves everything as it
		/// is, Yes saves, and any other answer drops the changes before the list is rebuilt.
		/// </summary>
		public void FileReloadToolStripButtonClick(object sender, EventArgs e)
		{
			if (m_IsModified)
			{
				MsgBoxResult msgBoxResult = Interaction.MsgBox("Der Auftrag '" + m_CurFileInUse + "' wurde geändert!\r\n\r\nSollen die Änderungen gespeichert werden", MsgBoxStyle.OkCancel | MsgBoxStyle.AbortRetryIgnore | MsgBoxStyle.Question, m_CurFileInUse);
				if (msgBoxResult == MsgBoxResult.Cancel)
				{
					return;
				}
				if (msgBoxResult == MsgBoxResult.Yes)
				{
					// With no current file name there is nothing to save into, so Save As creates
					// a new file instead.
					if (m_CurFileInUse.Length == 0)
					{
						FileSaveAsToolStripMenuItemClick(null, null);
					}
					else
					{
						FileSaveToolStripMenuItemClick(null, null);
					}
				}
			}
			// Clears the modified flag, rebuilds the job list and resets m_LoadingComplete before
			// the enabled commands are reevaluated.
			MarkAsModified(false);
			GetFiles();
			m_LoadingComplete = false;
			ManageActiveOptions();
		}
		/// <summary>
		/// Offers a copy only for dropped files. For other data the effect keeps its default, so a
		/// drop is not offered.
		/// </summary>
		private void Preview_DragEnter(object sender, DragEventArgs e)
		{
			if (e.Data.GetDataPresent(DataFormats.FileDrop))
			{
				e.Effect = DragDropEffects.Copy;
			}
		}
		/// <summary>
		/// Imports each dropped file according to its extension. m_ItemIsToBeModified is forced to
		/// true during the imports and then set back to its earlier value.
		/// </summary>
		private void Preview_DragDrop(object sender, DragEventArgs e)
		{
			if (e.Data.GetDataPresent(DataFormats.FileDrop))
			{
				bool itemIsToBeModified = m_ItemIsToBeModified;
				if (!itemIsToBeModified)
				{
					m_ItemIsToBeModified = true;
				}
				string[] droppedFiles = (string[])e.Data.GetData(DataFormats.FileDrop);
				foreach (string fileName in droppedFiles)
				{
					FileInfo fileInfo = new FileInfo(fileName);
					// Upper-casing lets ".csv" and ".CSV" both match.
					string extension = fileInfo.Extension.ToUpper();
					if (Operators.CompareString(extension, ".CSV", TextCompare: false) == 0)
					{
						ImportCSV(fileName);
					}
					else if (Operators.CompareString(extension, ".UGS", TextCompare: false) == 0)
					{
						ImportUGS(fileName);
					}
					else if (Operators.CompareString(extension, ".UGL", TextCompare: false) == 0)
					{
						ImportUGL(fileName);
						Interaction.MsgBox("Import von UGL-Dateien noch nicht realisiert (in Vorbereitung): " + fileName);
					}
					else
					{
						Interaction.MsgBox("Es können nur CSV, UGS und UGL-Dateien übernommen werden", MsgBoxStyle.Critical, null);
					}
				}
				m_ItemIsToBeModified = itemIsToBeModified;
			}
			// Runs even when the drop held no files, so the preview is always marked modified and
			// formatted again.
			MarkAsModified(true);
			FormatPreview();
		}
		/// <summary>
		/// Opens Explorer with the focused job file selected, using the "/select,path" argument
		/// form.
		/// </summary>
		public void AuftraegeInOrdnerAnzeigenContextMenuStripClick(object sender, EventArgs e)
		{
			string arguments = m_UGSHome + "\\" + m_Auftraege.FocusedItem.SubItems[1].Text;
			Process.Start("explorer.exe", "/select," + arguments);
		}
		/// <summary>
		/// Loads the whole focused job into the preview in the background. The loop waits first,
		/// because RunWorkerAsync throws while the worker is still busy.
		/// </summary>
		public void AuftraegeVollständigAnzeigenContextMenuStripClick(object sender, EventArgs e)
		{
			while (backgroundWorker.IsBusy)
			{
				Application.DoEvents();
			}
			m_Preview.Items.Clear();
			BackgroundWorkerArguments backgroundWorkerArguments = new BackgroundWorkerArguments();
			backgroundWorkerArguments.Filename = m_UGSHome + "\\" + m_Auftraege.FocusedItem.SubItems[1].Text;
			// The row count comes from column 2 of the list entry, and Convert.ToInt32 throws if
			// that text is not a number.
			backgroundWorkerArguments.RowsTotal = Convert.ToInt32(m_Auftraege.FocusedItem.SubItems[2].Text);
			backgroundWorkerArguments.RowsPerPage = 40;
			backgroundWorker.RunWorkerAsync(backgroundWorkerArguments);
		}
		/// <summary>
		/// Books the preview rows as an inventory count. Afterwards the rows are deleted if the
		/// option is checked.
		/// </summary>
		public void ItemBookingInventoryToolStripButtonClick(object sender, EventArgs e)
		{
			new Booking("Inventur", m_Preview).ShowDialog();
			if (m_DeleteArticlesAfterOnlineOrder.Checked)
			{
				ItemDeleteToolStripMenuItemClick(sender, e);
			}
		}
		/// <summary>
		/// Books the preview rows as a stock transfer between storage places, with the same
		/// optional delete afterwards.
		/// </summary>
		public void ItemFlipStorageToolStripButtonClick(object sender, EventArgs e)
		{
			string pathAndFilename = m_UGSHome + "\\" + m_Auftraege.FocusedItem.SubItems[1].Text;
			Booking booking = new Booking("Umlagerung", m_Preview);
			booking.ShowDialog();
			if (m_DeleteArticlesAfterOnlineOrder.Checked)
			{
				ItemDeleteToolStripMenuItemClick(sender, e);
			}
		}
		/// <summary>
		/// Books the preview rows as goods received, with the same optional delete afterwards.
		/// </summary>
		public void ItemWareneingangToolStripMenuItemClick(object sender, EventArgs e)
		{
			string pathAndFilename = m_UGSHome + "\\" + m_Auftraege.FocusedItem.SubItems[1].Text;
			Booking booking = new Booking("Wareneingang", m_Preview);
			booking.ShowDialog();
			if (m_DeleteArticlesAfterOnlineOrder.Checked)
			{
				ItemDeleteToolStripMenuItemClick(sender, e);
			}
		}
		/// <summary>
		/// Books the focused job file directly, without the preview. With no error file the job
		/// turns light green. Otherwise a yellow entry for the error file is inserted at the top of
		/// the list.
		/// </summary>
		public void DirektBuchenToolStripMenuItemClick(object sender, EventArgs e)
		{
			string pathAndFilename = m_UGSHome + "\\" + m_Auftraege.FocusedItem.SubItems[1].Text;
			Booking booking = new Booking("Umlagerung", pathAndFilename);
			booking.DirectBooking();
			// DirectBooking works in the background, so the UI keeps pumping messages until it
			// ends, and only then is the error file read.
			while (booking.BackgroundBookingInProgress())
			{
				Application.DoEvents();
			}
			UGSFile uGSFile = new UGSFile("");
			uGSFile = booking.GetBuchungsfehler();
			if (Information.IsNothing(uGSFile))
			{
				m_Auftraege.FocusedItem.BackColor = Color.LightGreen;
				return;
			}
			// The position count is one less than the file's line count, so a file of 6 lines
			// shows 5.
			int val = checked(Common.FileLineCount(uGSFile.GetPathAndFilename()) - 1);
			FileInfo fileInfo = new FileInfo(uGSFile.GetPathAndFilename());
			ListViewItem value = new ListViewItem(new string[4]
			{
				fileInfo.LastAccessTime.ToShortDateString() + " " + fileInfo.LastAccessTime.ToLongTimeString(),
				fileInfo.Name,
				Conversions.ToString(val),
				fileInfo.LastAccessTime.ToShortDateString() + " " + fileInfo.LastAccessTime.ToLongTimeString()
			}, 0);
			value.BackColor = Color.Yellow;
			m_Auftraege.Items.Insert(0, value);
		}
		/// <summary>
		/// The setter takes pd_PrintPage off the old document and puts it on the new one, so each
		/// print run raises the handler once per page. Synchronized locks the instance while it
		/// sets the value.
		/// </summary>
		protected virtual PrintDocument pd
		{
			get
			{
				return _pd;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				PrintPageEventHandler printPageEventHandler = pd_PrintPage;
				if (_pd != null)
				{
					_pd.PrintPage -= printPageEventHandler;
				}
				_pd = value;
				if (_pd != null)
				{
					_pd.PrintPage += printPageEventHandler;
				}
			}
		}
		/// <summary>
		/// Resets Ratio and CurrRow before printing, because pd_PrintPage continues from CurrRow
		/// and would otherwise start at the end of the last run.
		/// </summary>
		public void Print()
		{
			pd = new PrintDocument();
			pd.DocumentName = "Druck Auftragsliste";
			Ratio = 1f;
			CurrRow = 0;
			pd.Print();
		}
		/// <summary>
		/// Needs a focused job, because the page header reads its name and date. Zoom 1.0 shows the
		/// page at full size.
		/// </summary>
		public void PrintPreview()
		{
			if (Information.IsNothing(m_Auftraege.FocusedItem))
			{
				Interaction.MsgBox("Kein Auftrag gewählt", MsgBoxStyle.Critical, null);
				return;
			}
			pd = new PrintDocument();
			pd.DocumentName = "Druck von " + m_Auftraege.FocusedItem.SubItems[1].Text;
			Ratio = 1f;
			CurrRow = 0;
			PrintPreviewDialog printPreviewDialog = new PrintPreviewDialog();
			printPreviewDialog.Document = pd;
			printPreviewDialog.PrintPreviewControl.Zoom = 1.0;
			printPreviewDialog.ShowDialog();
		}
		/// <summary>
		/// Draws one page. It prints a bold header with file name, job date, the number of checked
		/// rows and the print time, then italic column titles, then the checked rows from CurrRow
		/// on, and finally, on the last page, the total from m_Total.
		/// </summary>
		private void pd_PrintPage(object sender, PrintPageEventArgs e)
		{
			Graphics graphics = e.Graphics;
			int left = 50;
			Font font = m_Preview.Font;
			Brush black = Brushes.Black;
			int top = 0;
			ListViewItem.ListViewSubItem listViewSubItem = default(ListViewItem.ListViewSubItem);
			int rowHeight = 0;
			int spacing = 1;
			// Records the x position and width of each column from the titles, and each subitem of
			// a row is placed by the same index.
			int[] columnLeft = new int[m_Preview.Columns.Count + 1];
			int[] columnWidth = new int[m_Preview.Columns.Count + 1];
			int columnIndex = 0;
			e.HasMorePages = false;
			top = 50;
			Font font2 = new Font(font, FontStyle.Bold);
			string text = "Dateiname: \t" + m_Auftraege.FocusedItem.SubItems[1].Text;
			float textWidth;
			checked
			{
				// rowHeight keeps the largest height measured so far, so header lines never shrink
				// below an earlier one.
				rowHeight = (int)Math.Round(Math.Max(rowHeight, graphics.MeasureString(text, font2).Height));
				RectangleF layoutRectangle = new RectangleF(left, top, textWidth = graphics.MeasureString(text, font2).Width, rowHeight);
				graphics.DrawString(text, font2, black, layoutRectangle);
				top = top + (rowHeight + spacing);
				text = "Auftragsdatum: \t" + m_Auftraege.FocusedItem.SubItems[3].Text;
				textWidth = graphics.MeasureString(text, font2).Width;
				rowHeight = (int)Math.Round(Math.Max(rowHeight, graphics.MeasureString(text, font2).Height));
				layoutRectangle = new RectangleF(left, top, textWidth, rowHeight);
				graphics.DrawString(text, font2, black, layoutRectangle);
				top = top + (rowHeight + spacing);
				text = "Positionen: \t" + Conversions.ToString(m_Preview.CheckedItems.Count) + " Artikel";
				textWidth = graphics.MeasureString(text, font2).Width;
				rowHeight = (int)Math.Round(Math.Max(rowHeight, graphics.MeasureString(text, font2).Height));
				layoutRectangle = new RectangleF(left, top, textWidth, rowHeight);
				graphics.DrawString(text, font2, black, layoutRectangle);
				top = top + (rowHeight + spacing);
				text = "Gedruckt: \t" + DateAndTime.Now.ToShortDateString() + " " + DateAndTime.Now.ToLongTimeString();
				textWidth = graphics.MeasureString(text, font2).Width;
				rowHeight = (int)Math.Round(Math.Max(rowHeight, graphics.MeasureString(text, font2).Height));
				layoutRectangle = new RectangleF(left, top, textWidth, rowHeight);
				graphics.DrawString(text, font2, black, layoutRectangle);
				top = top + (rowHeight + spacing);
				graphics.DrawLine(Pens.Black, 0, top, e.PageBounds.Width, top);
				top = top + spacing;
				left = 50;
				columnIndex = 0;
				font2 = new Font(font, FontStyle.Italic);
				IEnumerator enumerator = m_Preview.Columns.GetEnumerator();
				while (enumerator.MoveNext())
				{
					ColumnHeader columnHeader = (ColumnHeader)enumerator.Current;
					rowHeight = (int)Math.Round(Math.Max(rowHeight, graphics.MeasureString(columnHeader.Text, font2, columnHeader.Width).Height));
					columnLeft[columnIndex] = left;
					columnWidth[columnIndex] = columnHeader.Width;
					layoutRectangle = new RectangleF(columnLeft[columnIndex], top, columnWidth[columnIndex], rowHeight);
					graphics.DrawString(columnHeader.Text, font2, black, layoutRectangle);
					left += columnHeader.Width;
					columnIndex++;
				}
				top = top + (rowHeight + spacing);
				graphics.DrawLine(Pens.Black, 0, top, e.PageBounds.Width, top);
				top = top + spacing;
				left = 50;
				int lastRow = m_Preview.Items.Count - 1;
				for (int row = CurrRow; row <= lastRow; row++)
				{
					// Stops when two more rows of the current height would pass the page bottom.
					// For example, top 1000 and rowHeight 60 on a page 1100 high give 1120, so the
					// row is printed on the next page, starting from CurrRow.
					if (top + rowHeight + rowHeight > e.PageBounds.Height)
					{
						CurrRow = row;
						e.HasMorePages = true;
						break;
					}
					// Unchecked rows are skipped and take no space.
					if (m_Preview.Items[row].Checked)
					{
						left = 10;
						rowHeight = 0;
						columnIndex = 0;
						IEnumerator enumerator2 = m_Preview.Items[row].SubItems.GetEnumerator();
						while (enumerator2.MoveNext())
						{
							listViewSubItem = (ListViewItem.ListViewSubItem)enumerator2.Current;
							// The "--> " marker is removed from the subitem itself, so the preview
							// row loses it too, not just the printout.
							listViewSubItem.Text = Strings.Replace(listViewSubItem.Text, "--> ", "", 1, -1, CompareMethod.Binary);
							rowHeight = (int)Math.Round(Math.Max(rowHeight, graphics.MeasureString(listViewSubItem.Text, font, columnWidth[columnIndex]).Height));
							layoutRectangle = new RectangleF(columnLeft[columnIndex], top, columnWidth[columnIndex], rowHeight);
							graphics.DrawString(listViewSubItem.Text, font, black, layoutRectangle);
							columnIndex++;
						}
						top = top + (rowHeight + spacing);
					}
				}
				left = 50;
				if (e.HasMorePages)
				{
					return;
				}
				// If the total no longer fits, CurrRow is set past the last row, so the next page
				// prints only the headers and the total.
				if (top + rowHeight + rowHeight > e.PageBounds.Height)
				{
					CurrRow = m_Preview.Items.Count;
					e.HasMorePages = true;
					return;
				}
				top = top + (rowHeight + spacing);
				graphics.DrawLine(Pens.Black, 0, top, e.PageBounds.Width, top);
				top = top + spacing;
				font2 = new Font(font, FontStyle.Bold);
				text = m_Total.Text;
				textWidth = graphics.MeasureString(text, font2).Width;
				rowHeight = (int)Math.Round(Math.Max(rowHeight, graphics.MeasureString(text, font2).Height));
				layoutRectangle = new RectangleF(left, top, textWidth, rowHeight);
				graphics.DrawString(text, font2, black, layoutRectangle);
				top = top + (rowHeight + spacing);
			}
		}
		/// <summary>
		/// Transfers every job whose date in column 3 is later than p_CompareDate. Each one is
		/// selected, loaded, fully checked and sent through the transfer handler, and then
		/// deselected. DateTime.Parse uses the current culture and throws on text it cannot read.
		/// </summary>
		public void AutoTransfer(DateTime p_CompareDate)
		{
			IEnumerator enumerator = m_Auftraege.Items.GetEnumerator();
			while (enumerator.MoveNext())
			{
				ListViewItem listViewItem = (ListViewItem)enumerator.Current;
				DateTime t = DateTime.Parse(listViewItem.SubItems[3].Text);
				Common.LogMessage("Prüfe auf Datei " + listViewItem.SubItems[1].Text, "");
				// A result of zero or more means the job is not newer, so it is skipped. A job one
				// hour after the compare date is sent, and one at the same instant is not.
				if (DateTime.Compare(p_CompareDate, t) >= 0)
				{
					continue;
				}
				Common.LogMessage("Übertrage " + listViewItem.SubItems[1].Text, "");
				listViewItem.Selected = true;
				listViewItem.Focused = true;
				m_MaximalCountPositionsInPreview = 0;
				M_AuftraegeClicked(null, null);
				// The transfer needs the complete preview, so the loop waits for the load started
				// by M_AuftraegeClicked.
				while (backgroundWorker.IsBusy)
				{
					Application.DoEvents();
				}
				ItemSelectAllToolStripMenuItemClick(null, null);
				FileTransferToolStripMenuItemClick(null, null);
				listViewItem.Selected = false;
			}
		}
		/// <summary>
		/// F3 starts an article search, and Delete deletes from whichever list has the focus.
		/// </summary>
		protected override bool ProcessDialogKey(Keys keyData)
		{
			// F3 returns true, Delete false; other keys return the result of the base call.
			if (keyData == Keys.F3)
			{
				SearchArtikel();
				return true;
			}
			if (keyData == Keys.Delete)
			{
				if (m_Auftraege.Focused)
				{
					FileDeleteToolStripMenuItemClick(null, null);
				}
				if (m_Preview.Focused)
				{
					ItemDeleteToolStripMenuItemClick(null, null);
				}
			}
			else
			{
				return base.ProcessDialogKey(keyData);
			}
			return false;
		}
		/// <summary>
		/// Copies the selection into a temporary list first, because clearing and changing the
		/// selection changes the live collection. The first job opens the transfer dialog, and the
		/// following jobs repeat its last action without a dialog.
		/// </summary>
		public void TransferSelectedJobs(ListView.SelectedListViewItemCollection p_JobList)
		{
			ListViewItem listViewItem = new ListViewItem();
			int transferCount = 0;
			ListView listView = new ListView();
			IEnumerator enumerator = p_JobList.GetEnumerator();
			while (enumerator.MoveNext())
			{
				listViewItem = (ListViewItem)enumerator.Current;
				listView.Items.Add((ListViewItem)listViewItem.Clone());
			}
			m_Auftraege.SelectedItems.Clear();
			ListViewItem lastAction = new ListViewItem();
			enumerator = listView.Items.GetEnumerator();
			while (enumerator.MoveNext())
			{
				listViewItem = (ListViewItem)enumerator.Current;
				// The clones are not part of m_Auftraege, so the live entry is found again by its
				// file name.
				ListViewItem job = m_Auftraege.FindItemWithText(listViewItem.SubItems[1].Text, true, 0);
				job.Selected = true;
				job.Focused = true;
				M_AuftraegeClicked(m_Auftraege, null);
				TransmitData transmitData = new TransmitData(m_UGSHome + "\\" + m_Auftraege.FocusedItem.SubItems[1].Text, m_Preview, false);
				while (backgroundWorker.IsBusy)
				{
					Application.DoEvents();
				}
				if (transferCount == 0)
				{
					transmitData.ShowDialog();
					lastAction = transmitData.GetLastAction();
				}
				else
				{
					transmitData.Transfer(lastAction);
				}
				job.Selected = false;
				job.Focused = false;
				// The counter only tells the first job apart from the rest.
				transferCount = checked(transferCount + 1);
			}
			// After the reload, the jobs that still exist are selected again and the list gets the
			// focus.
			FileReloadToolStripButtonClick(null, null);
			if (m_Auftraege.Items.Count > 0)
			{
				enumerator = listView.Items.GetEnumerator();
				while (enumerator.MoveNext())
				{
					listViewItem = (ListViewItem)enumerator.Current;
					ListViewItem foundItem = m_Auftraege.FindItemWithText(listViewItem.SubItems[1].Text, true, 0);
					if (!Information.IsNothing(foundItem))
					{
						foundItem.Selected = true;
						foundItem.Focused = true;
					}
				}
			}
			m_Auftraege.Focus();
		}
		/// <summary>
		/// Splits the single selected job according to the preview rows, then reloads. Several
		/// selected jobs, or none, stop with a message.
		/// </summary>
		public void FileSplitToolStripMenuItemClicked(object sender, EventArgs e)
		{
			if (m_Auftraege.SelectedItems.Count > 1)
			{
				Interaction.MsgBox("Mehrere Aufträge ausgewählt. Trennen wird abgebrochen!", MsgBoxStyle.Information, null);
				return;
			}
			if (m_Auftraege.SelectedItems.Count == 0)
			{
				Interaction.MsgBox("Kein Auftrag ausgewählt. Übertragung wird abgebrochen!", MsgBoxStyle.Information, null);
				return;
			}
			UGSFile uGSFile = new UGSFile(m_UGSHome + "\\" + m_Auftraege.FocusedItem.SubItems[1].Text);
			uGSFile.Split(m_Preview);
			FileReloadToolStripButtonClick(sender, e);
		}
	}
}
