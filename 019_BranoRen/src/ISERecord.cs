/*
 * Declares the COM interface for the recording, device-listing and border members below. Most
 * members return an int, and list and object results come back through ref parameters marshalled
 * as SAFEARRAY of VARIANT and VARIANT.
 */
using System;

namespace BranoRen
{
	/// <summary>
	/// Clients bind to this IUnknown-based interface by IID and vtable slot. Changing the GUID, or
	/// reordering, adding or removing members above the last one, breaks existing callers.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(true)]
	[System.Runtime.InteropServices.Guid("D27F473A-CEC6-4788-8EF8-04EF5CFEBD44")]
	[System.Runtime.InteropServices.InterfaceType(
			System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
	public interface ISERecord
	{
		int SetRecordingParameters(int resolution, System.String codec);
		int StartRecording(System.String videoFileName);
		int StartRecordingWindow(System.String videoFileName, System.String captureWindowName, int nOutWidth, int nOutHeight, System.String strVideoCodecName, System.String strAudioInput);
		int StartRecordingRegion(System.String videoFileName, int left, int top, int right, int nOutWidth, int nOutHeight, int nHeight, System.String strVideoCodecName, System.String strAudioInput);
		int StopRecording();
		int Pause();
		int Resume();
		int GetFileSize(System.String strTag, ref Object[] size);
		int GetRecordArea(ref Object[] size);
		int GetAudioDevices(ref Object[] AudioIns, ref Object CurrentAudioDevice);
		int GetVideoCodecs(ref Object[] VideoCodecs, ref Object CurrentVideoCodec);
		int CleanUp();
		void ClearBorderIfDrawn();
		void DrawBorder(int left, int top, int right, int bottom);
		void EnableLogging(System.String strLogFileDir);
		void InitSECOMComponent(System.String configFolder);
	}
}
