// Stand-in for the enums of the handheld-scanner control NETOLib (a device). The IrDA adapters
// carry both name sets that the program uses for the same adapters.
namespace NETOLib
{
	public enum enumIRDADev
	{
		undefinedIRDADev = 0,
		liteLink = 1,
		tekram = 2,
		actiSysIR210H = 3,
		iru1300 = 4,
		irdaNone = undefinedIRDADev,
		irdaLitelink = liteLink,
		irdaTekram = tekram,
		irdaActiSys = actiSysIR210H,
		irdaIRU1300 = iru1300
	}

	public enum enumDownType
	{
		dtFiles = 0,
		FullDownload = 1
	}

	/// <summary>
	/// Codes follow none, odd, even, as the settings dialog assigns them.
	/// </summary>
	public enum enumParity
	{
		parityNone = 0,
		parityOdd = 1,
		parityEven = 2
	}

	public enum enumStopBits
	{
		stopBitsOne = 0,
		stopBitsOnePointFive = 1,
		stopBitsTwo = 2
	}

	/// <summary>
	/// Return codes of Download and Upload; 0 is success.
	/// </summary>
	public enum enumErrors
	{
		ERR_TRANSFER_ALREADY_ACTIVE = 1,
		ERR_HHT_ID_UNDEFINED = 2,
		ERR_RCVDIR_UNDEFINED = 3,
		ERR_DOWNTYPE_UNDEFINED = 4,
		ERR_PROTOCOL_THREAD_UNDEFINED = 5,
		ERR_VARIANTFILES_UNVALID = 6,
		ERR_FILES_UNDEFINED = 7,
		ERR_COMTYPE_UNDEFINED = 8,
		ERR_LIST_NO_OUT_OF_RANGE = 9,
		ERR_LIST_NO_EMPTY = 10,
		ERR_STRING_FILES_UNDEFINED = 11
	}
} // end namespace NETOLib
