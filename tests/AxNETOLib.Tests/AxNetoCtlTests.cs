/*
 * Tests AxNetoCtl transfers between a receive folder and a folder named by a current-user registry
 * value. The constructor writes that value and attaches handlers that record the control's events.
 * Each test then calls Download or Upload and checks the files, the recorded progress and
 * protocol-message events, and the returned code. Dispose deletes the registry key and the temp
 * tree. xUnit creates a new instance for every test, so each test gets its own folder and empty
 * lists.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Microsoft.Win32;
using NETOLib;
using Xunit;

namespace AxNETOLib.Tests
{
	/// <summary>
	/// Points the scanner's memory setting at a fresh temp folder and removes both afterwards.
	/// </summary>
	public class AxNetoCtlTests : IDisposable
	{
		private const System.String MemoryKey = @"SOFTWARE\BelreRio\NetO-Geraet";
		/// <summary>
		/// The "N" format gives 32 hex digits without hyphens, so repeated or parallel runs get
		/// distinct roots.
		/// </summary>
		private System.String root = Path.Combine(Path.GetTempPath(), "AxNetoTest" + Guid.NewGuid().ToString("N"));
		private System.String memory;
		private System.String ugs;
		private AxNetoCtl ctl = new AxNetoCtl();
		private List<_INetoCtlEvents_ProgressEvent> progress = new List<_INetoCtlEvents_ProgressEvent>();
		private List<_INetoCtlEvents_ProtocolMessageEvent> messages = new List<_INetoCtlEvents_ProtocolMessageEvent>();

		public AxNetoCtlTests()
		{
			// This path is only composed here, not created. Tests that need it create it, and the
			// failure test relies on its absence.
			memory = Path.Combine(root, "Speicher");
			ugs = Directory.CreateDirectory(Path.Combine(root, "Ugs")).FullName;
			using (RegistryKey key = Registry.CurrentUser.CreateSubKey(MemoryKey))
				key.SetValue("Speicher", memory);
			// Every event should carry this port back in cOMport, which the download test checks
			// on the last message.
			ctl.COMport = 3;
			// Assert.Same checks that each event's sender is this control instance.
			ctl.OnProgress += (sender, e) => { Assert.Same(ctl, sender); progress.Add(e); };
			ctl.OnProtocolMessage += (sender, e) => { Assert.Same(ctl, sender); messages.Add(e); };
		}

		public void Dispose()
		{
			// Passing false means no exception is thrown if the key is already gone.
			Registry.CurrentUser.DeleteSubKey(MemoryKey, false);
			Directory.Delete(root, true);
		}

		[Fact]
		public void Download_DeliversMemoryFilesIntoUpperCasedReceiveFolder()
		{
			Directory.CreateDirectory(memory);
			File.WriteAllText(Path.Combine(memory, "DATEN.DAT"), "4001234567890;5");
			File.WriteAllText(Path.Combine(memory, "INVENT.DAT"), "4009876543210;1");

			// The receive folder is passed upper-cased, with backslashes and a trailing backslash,
			// yet the files are expected in ugs.
			int result = ctl.Download("&&&&&&", ugs.ToUpper().Replace('/', '\\') + "\\", enumDownType.dtFiles);

			Assert.Equal(0, result);
			Assert.Equal("4001234567890;5", File.ReadAllText(Path.Combine(ugs, "DATEN.DAT")));
			Assert.True(File.Exists(Path.Combine(ugs, "INVENT.DAT")));
			// For two files, progress goes 0/0, then 1/2, then 2/2, and ends back at 0/0.
			Assert.Equal(new short[] { 0, 1, 2, 0 }, progress.ConvertAll(e => e.current));
			Assert.Equal(new short[] { 0, 2, 2, 0 }, progress.ConvertAll(e => e.total));
			Assert.Equal(3, messages.Count);
			Assert.Equal("Receiving file DATEN.DAT complete", messages[0].strMessage);
			// Only the last message sets final to 1.
			Assert.Equal(new short[] { 0, 0, 1 }, messages.ConvertAll(e => e.final));
			Assert.Equal(3, messages[2].cOMport);
		}

		[Fact]
		public void Upload_PutsGivenFilesIntoMemorySkippingEmptySlots()
		{
			Directory.CreateDirectory(memory);
			File.WriteAllText(Path.Combine(ugs, "DATEN.DAT"), "Artikel");
			// Ten slots with only slot 1 filled, so the null slots must be skipped.
			System.Object[] files = new System.Object[10];
			files[1] = Path.Combine(ugs, "DATEN.DAT");

			Assert.Equal(0, ctl.Upload("&&&&&&", files));

			Assert.Equal("Artikel", File.ReadAllText(Path.Combine(memory, "DATEN.DAT")));
			Assert.Equal("Sending file DATEN.DAT complete", messages[0].strMessage);
			Assert.Equal(1, messages[messages.Count - 1].final);
		}

		[Fact]
		public void Transfers_WithoutMemoryFolder_FailAndEndTheProtocol()
		{
			File.WriteAllText(Path.Combine(ugs, "DATEN.DAT"), "Artikel");

			// Without the memory folder, both calls return this code, raise no progress events and
			// send one final message each.
			Assert.Equal((int)enumErrors.ERR_PROTOCOL_THREAD_UNDEFINED, ctl.Download("&&&&&&", ugs, enumDownType.FullDownload));
			Assert.Equal((int)enumErrors.ERR_PROTOCOL_THREAD_UNDEFINED, ctl.Upload("&&&&&&", new System.Object[] { Path.Combine(ugs, "DATEN.DAT") }));

			Assert.Empty(progress);
			Assert.Equal(2, messages.Count);
			Assert.All(messages, e => Assert.Equal(1, e.final));
		}
	}
} // end namespace AxNETOLib.Tests
