// Stand-in for the event interface of the handheld-scanner control NETOLib (a device) and the
// delegates of NetoCtlClass's events.
namespace NETOLib
{
	public interface _INetoCtlEvents
	{
		void ShowPoll(System.String pollId, System.Int16 cOMport);
		void Progress(System.Int16 current, System.Int16 total, System.Int16 cOMport);
		void ProtocolMessage(System.Int16 msgCode, System.String strMessage, System.Int16 final, System.Int16 cOMport);
	}

	public delegate void _INetoCtlEvents_ShowPollEventHandler(System.String pollId, System.Int16 cOMport);
	public delegate void _INetoCtlEvents_ProgressEventHandler(System.Int16 current, System.Int16 total, System.Int16 cOMport);
	public delegate void _INetoCtlEvents_ProtocolMessageEventHandler(System.Int16 msgCode, System.String strMessage, System.Int16 final, System.Int16 cOMport);
} // end namespace NETOLib
