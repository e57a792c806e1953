/*
 * Wraps a COM scanner component in a Windows Forms control so a form can place it, set its
 * serial-port settings and call its transfers. The constructor creates the inner object and a
 * multicaster bound to this control, then subscribes the multicaster to the inner object's three
 * events. The internal Raise methods forward each event to this control's own public events. The
 * event-argument classes carry each event's values as public fields.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace AxNETOLib
{
	/// <summary>
	/// The scanner control as the program places it: it hands the settings and transfers on to the
	/// underlying NETOLib.NetoCtlClass, whose events come back through an AxNetoCtlEventMulticaster
	/// and are re-raised from here.
	/// </summary>
	public class AxNetoCtl : Control, ISupportInitialize
	{
		/// <summary>
		/// Created in the constructor and never replaced, so every property and transfer goes to
		/// this one instance.
		/// </summary>
		private NETOLib.NetoCtlClass ocx;
		private AxNetoCtlEventMulticaster eventMulticaster;

		public event _INetoCtlEvents_ShowPollEventHandler OnShowPoll;
		public event _INetoCtlEvents_ProgressEventHandler OnProgress;
		public event _INetoCtlEvents_ProtocolMessageEventHandler OnProtocolMessage;

		public AxNetoCtl()
		{
			ocx = new NETOLib.NetoCtlClass();
			// The multicaster gets this control before the inner events are subscribed, so it has
			// a target as soon as any event can fire.
			eventMulticaster = new AxNetoCtlEventMulticaster(this);
			ocx.ShowPoll += eventMulticaster.ShowPoll;
			ocx.Progress += eventMulticaster.Progress;
			ocx.ProtocolMessage += eventMulticaster.ProtocolMessage;
		}

		/// <summary>
		/// Each property reads and writes the inner object directly and keeps no copy, so a value
		/// set here is visible only through the inner object.
		/// </summary>
		public virtual System.Int16 COMport { get { return ocx.COMport; } set { ocx.COMport = value; } }
		public virtual System.Int16 PollSpeed { get { return ocx.PollSpeed; } set { ocx.PollSpeed = value; } }
		public virtual System.Int16 RxTxDelay { get { return ocx.RxTxDelay; } set { ocx.RxTxDelay = value; } }
		public virtual System.Int32 Baudrate { get { return ocx.Baudrate; } set { ocx.Baudrate = value; } }
		public virtual System.Int16 ByteSize { get { return ocx.ByteSize; } set { ocx.ByteSize = value; } }
		public virtual System.Int32 PollTimeout { get { return ocx.PollTimeout; } set { ocx.PollTimeout = value; } }
		public virtual NETOLib.enumParity Parity { get { return ocx.Parity; } set { ocx.Parity = value; } }
		public virtual NETOLib.enumStopBits StopBits { get { return ocx.StopBits; } set { ocx.StopBits = value; } }
		public virtual NETOLib.enumIRDADev IrDADevice { get { return ocx.IrDADevice; } set { ocx.IrDADevice = value; } }

		/// <summary>
		/// The transfer runs on the inner object, and its Int32 result comes back unchanged.
		/// </summary>
		public virtual System.Int32 Download(System.String hhtId, System.String rcvDir, NETOLib.enumDownType downType)
		{
			return ocx.Download(hhtId, rcvDir, downType);
		}

		public virtual System.Int32 Upload(System.String hhtId, System.Object[] files)
		{
			return ocx.Upload(hhtId, files);
		}

		// The underlying control exists from the constructor on, so initialisation defers nothing.
		void ISupportInitialize.BeginInit()
		{
		}

		void ISupportInitialize.EndInit()
		{
		}

		/// <summary>
		/// Internal, so only code in this assembly can raise the public events.
		/// </summary>
		internal void RaiseOnShowPoll(object sender, _INetoCtlEvents_ShowPollEvent e)
		{
			// With no subscriber the event is dropped without error.
			if (OnShowPoll != null)
				OnShowPoll(sender, e);
		}

		internal void RaiseOnProgress(object sender, _INetoCtlEvents_ProgressEvent e)
		{
			if (OnProgress != null)
				OnProgress(sender, e);
		}

		internal void RaiseOnProtocolMessage(object sender, _INetoCtlEvents_ProtocolMessageEvent e)
		{
			if (OnProtocolMessage != null)
				OnProtocolMessage(sender, e);
		}
	}

	/// <summary>
	/// The delegates share the (sender, e) form, and each takes its own argument class.
	/// </summary>
	public delegate void _INetoCtlEvents_ShowPollEventHandler(object sender, _INetoCtlEvents_ShowPollEvent e);
	public delegate void _INetoCtlEvents_ProgressEventHandler(object sender, _INetoCtlEvents_ProgressEvent e);
	public delegate void _INetoCtlEvents_ProtocolMessageEventHandler(object sender, _INetoCtlEvents_ProtocolMessageEvent e);

	public class _INetoCtlEvents_ShowPollEvent
	{
		/// <summary>
		/// The fields are public and writable, so a handler can change them after the constructor
		/// has set them.
		/// </summary>
		public System.String pollId;
		public System.Int16 cOMport;

		public _INetoCtlEvents_ShowPollEvent(System.String pollId, System.Int16 cOMport)
		{
			this.pollId = pollId;
			this.cOMport = cOMport;
		}
	}

	public class _INetoCtlEvents_ProgressEvent
	{
		public System.Int16 current;
		public System.Int16 total;
		public System.Int16 cOMport;

		public _INetoCtlEvents_ProgressEvent(System.Int16 current, System.Int16 total, System.Int16 cOMport)
		{
			this.current = current;
			this.total = total;
			this.cOMport = cOMport;
		}
	}

	public class _INetoCtlEvents_ProtocolMessageEvent
	{
		public System.Int16 msgCode;
		public System.String strMessage;
		public System.Int16 final;
		public System.Int16 cOMport;

		public _INetoCtlEvents_ProtocolMessageEvent(System.Int16 msgCode, System.String strMessage, System.Int16 final, System.Int16 cOMport)
		{
			this.msgCode = msgCode;
			this.strMessage = strMessage;
			this.final = final;
			this.cOMport = cOMport;
		}
	}
} // end namespace AxNETOLib
