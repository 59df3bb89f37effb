// Stand-in for the device classes of SecuGen.FDxSDKPro.Windows, the fingerprint reader SDK, which
// part 004 lacks beside its enums. Written from the fingerprint code (001 and 002 clsFingerPnt),
// with only the members it calls. A device: this plain stand-in reports that no reader is
// attached, in the SDK's own SGFPMError values, so the fingerprint screens say so and go on.
namespace SecuGen.FDxSDKPro.Windows
{
    /// <summary>
    /// DEV_AUTO lets the SDK find the device.
    /// </summary>
    public enum SGFPMDeviceName
    {
        DEV_AUTO = 255
    }

    /// <summary>
    /// The image size of the open device; it stays 0 while none is open.
    /// </summary>
    public class SGFPMDeviceInfoParam
    {
        public int ImageWidth;
        public int ImageHeight;
    }

    public class SGFingerPrintManager
    {
        const int NoDevice = (int)SGFPMError.ERROR_DEVICE_NOT_FOUND;

        /// <summary>Loads the driver for the device kind; this needs no device yet.</summary>
        public int Init(SGFPMDeviceName devName) { return (int)SGFPMError.ERROR_NONE; }

        public int OpenDevice(int devId) { return NoDevice; }

        public int CloseDevice() { return (int)SGFPMError.ERROR_NONE; }

        public int GetDeviceInfo(SGFPMDeviceInfoParam info) { return NoDevice; }

        /// <summary>Asks the device to post a message to hwnd when a finger touches it.</summary>
        public int EnableAutoOnEvent(bool enable, int hwnd) { return NoDevice; }

        public int GetImageEx(byte[] buffer, int timeout, int dispWnd, int quality) { return NoDevice; }

        public int CreateTemplate(byte[] rawImage, byte[] minTemplate) { return NoDevice; }

        public int MatchTemplate(byte[] minTemplate1, byte[] minTemplate2, SGFPMSecurityLevel secuLevel, ref bool matched)
        {
            matched = false;
            return NoDevice;
        }

        public int GetMatchingScore(byte[] minTemplate1, byte[] minTemplate2, ref int score)
        {
            score = 0;
            return NoDevice;
        }
    }
}
