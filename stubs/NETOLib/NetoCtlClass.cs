// Stand-in for the handheld-scanner ActiveX control NETOLib (a device). No serial port is opened:
// a folder stands for the scanner's memory. Its path is the setting
// HKCU\SOFTWARE\BelreRio\NetO-Geraet, value "Speicher" (default: the folder NetO-Speicher in the
// user's home). A download copies that folder's files into the receive folder, an upload copies
// the given files into it; both raise the control's events as the transfer goes on.
using System;
using System.Collections.Generic;
using System.IO;
using Microsoft.Win32;

namespace NETOLib
{
	public class NetoCtlClass
	{
		public event _INetoCtlEvents_ShowPollEventHandler ShowPoll;
		public event _INetoCtlEvents_ProgressEventHandler Progress;
		public event _INetoCtlEvents_ProtocolMessageEventHandler ProtocolMessage;

		// The serial settings are kept for the caller; the folder needs none of them.
		public virtual System.Int16 COMport { get; set; }
		public virtual System.Int16 PollSpeed { get; set; }
		public virtual System.Int16 RxTxDelay { get; set; }
		public virtual System.Int32 Baudrate { get; set; }
		public virtual System.Int16 ByteSize { get; set; }
		public virtual System.Int32 PollTimeout { get; set; }
		public virtual enumParity Parity { get; set; }
		public virtual enumStopBits StopBits { get; set; }
		public virtual enumIRDADev IrDADevice { get; set; }

		/// <summary>
		/// The folder that stands for the scanner's memory.
		/// </summary>
		public static System.String MemoryFolder
		{
			get
			{
				System.String path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "NetO-Speicher");
				using (RegistryKey key = Registry.CurrentUser.OpenSubKey(@"SOFTWARE\BelreRio\NetO-Geraet"))
				{
					return key == null ? path : Convert.ToString(key.GetValue("Speicher", path));
				}
			}
		}

		/// <summary>
		/// Copies every file of the scanner's memory into rcvDir; both download types fetch all.
		/// Returns 0, or an enumErrors value when nothing could be fetched.
		/// </summary>
		public virtual System.Int32 Download(System.String hhtId, System.String rcvDir, enumDownType downType)
		{
			System.String target = String.IsNullOrEmpty(rcvDir) ? "" : FindPath(rcvDir);
			if (!Directory.Exists(target))
				return Fail(enumErrors.ERR_RCVDIR_UNDEFINED, "Receive directory " + rcvDir + " not found");
			if (!Directory.Exists(MemoryFolder))
				return Fail(enumErrors.ERR_PROTOCOL_THREAD_UNDEFINED, "No connection to hand held terminal " + hhtId);
			System.String[] files = Directory.GetFiles(MemoryFolder);
			Array.Sort(files, StringComparer.Ordinal);
			return Transfer(hhtId, files, target, "Receiving", "Download");
		}

		/// <summary>
		/// Copies the given files into the scanner's memory; empty slots are skipped.
		/// </summary>
		public virtual System.Int32 Upload(System.String hhtId, System.Object[] files)
		{
			List<System.String> sources = new List<System.String>();
			foreach (System.Object file in files ?? new System.Object[0])
			{
				if (file != null && file.ToString().Length > 0)
					sources.Add(FindPath(file.ToString()));
			}
			if (sources.Count == 0 || !sources.TrueForAll(File.Exists))
				return Fail(enumErrors.ERR_FILES_UNDEFINED, "Files to send not found");
			if (!Directory.Exists(MemoryFolder))
				return Fail(enumErrors.ERR_PROTOCOL_THREAD_UNDEFINED, "No connection to hand held terminal " + hhtId);
			return Transfer(hhtId, sources.ToArray(), MemoryFolder, "Sending", "Upload");
		}

		/// <summary>
		/// A Progress with total 0 opens and closes each transfer; between them one Progress and one
		/// protocol message follow each file, and a last message with final set ends the protocol.
		/// </summary>
		private System.Int32 Transfer(System.String hhtId, System.String[] files, System.String target, System.String verb, System.String name)
		{
			if (ShowPoll != null)
				ShowPoll(hhtId, COMport);
			RaiseProgress(0, 0);
			for (int i = 0; i < files.Length; i++)
			{
				System.String fileName = Path.GetFileName(files[i]);
				File.Copy(files[i], Path.Combine(target, fileName), true);
				RaiseProgress(i + 1, files.Length);
				RaiseProtocolMessage(0, verb + " file " + fileName + " complete", 0);
			}
			RaiseProgress(0, 0);
			RaiseProtocolMessage(0, name + " finished, " + files.Length + " file(s)", 1);
			return 0;
		}

		private System.Int32 Fail(enumErrors error, System.String message)
		{
			RaiseProtocolMessage((int)error, message, 1);
			return (int)error;
		}

		private void RaiseProgress(int current, int total)
		{
			if (Progress != null)
				Progress((System.Int16)current, (System.Int16)total, COMport);
		}

		private void RaiseProtocolMessage(int msgCode, System.String message, int final)
		{
			if (ProtocolMessage != null)
				ProtocolMessage((System.Int16)msgCode, message, (System.Int16)final, COMport);
		}

		/// <summary>
		/// Callers write Windows paths, upper-cased at times; this finds the folder or file on a
		/// case-sensitive file system by matching each part of the path without regard to case.
		/// </summary>
		private static System.String FindPath(System.String path)
		{
			path = path.Replace('\\', Path.DirectorySeparatorChar);
			if (path.Length > 1)
				path = path.TrimEnd(Path.DirectorySeparatorChar);
			System.String parent = Path.GetDirectoryName(path);
			if (File.Exists(path) || Directory.Exists(path) || String.IsNullOrEmpty(parent))
				return path;
			parent = FindPath(parent);
			System.String name = Path.GetFileName(path);
			if (Directory.Exists(parent))
			{
				foreach (System.String entry in Directory.GetFileSystemEntries(parent))
				{
					if (String.Equals(Path.GetFileName(entry), name, StringComparison.OrdinalIgnoreCase))
						return entry;
				}
			}
			return Path.Combine(parent, name);
		}
	}
} // end namespace NETOLib
