/*
 * Declares the integer constants for a fingerprint SDK: error codes, finger positions, impression
 * types, a message id, port addresses, security levels and template formats. It holds no logic,
 * and nothing here reads or validates these values.
 */
namespace SecuGen.FDxSDKPro.Windows 
{
    /// <summary>
    /// Every member has an explicit value, so their order does not matter. The codes fall in the
    /// ranges 0–7, 51–61 and 101–106.
    /// </summary>
    public enum SGFPMError
    {
        ERROR_MATCH_FAIL = 106,
        ERROR_EXTRACT_FAIL = 105,
        ERROR_INVALID_TEMPLATE2 = 104,
        ERROR_INVALID_TEMPLATE1 = 103,
        ERROR_INVALID_TEMPLATE_TYPE = 102,
        ERROR_FEAT_NUMBER = 101,
        ERROR_UNSUPPORTED_DEV = 61,
        ERROR_GETSN_FAILED = 60,
        ERROR_DEV_ALREADY_OPEN = 59,
        ERROR_LACK_OF_BANDWIDTH = 58,
        ERROR_WRONG_IMAGE = 57,
        ERROR_DRVLOAD_FAILED = 56,
        ERROR_DEVICE_NOT_FOUND = 55,
        ERROR_TIME_OUT = 54,
        ERROR_LINE_DROPPED = 53,
        ERROR_INITIALIZE_FAILED = 52,
        ERROR_SYSLOAD_FAILED = 51,
        ERROR_DLLLOAD_FAILED_ALGO = 7,
        ERROR_DLLLOAD_FAILED_DRV = 6,
        ERROR_DLLLOAD_FAILED = 5,
        ERROR_NOT_USED = 4,
        ERROR_INVALID_PARAM = 3,
        ERROR_CREATION_FAILED = 1,
        ERROR_NONE = 0,
        ERROR_FUNCTION_FAILED = 2
    }

    /// <summary>
    /// The default value, 0, is FINGPOS_UK.
    /// </summary>
    public enum SGFPMFingerPosition
    {
        FINGPOS_LL = 10,
        FINGPOS_LR = 9,
        FINGPOS_LM = 8,
        FINGPOS_LI = 7,
        FINGPOS_LT = 6,
        FINGPOS_RL = 5,
        FINGPOS_RR = 4,
        FINGPOS_RM = 3,
        FINGPOS_RI = 2,
        FINGPOS_RT = 1,
        FINGPOS_UK = 0,
    }

    public enum SGFPMImpressionType
    {
        IMPTYPE_NR = 3,
        IMPTYPE_NP = 2,
        IMPTYPE_LR = 1,
        IMPTYPE_LP = 0,
    }

    /// <summary>
    /// The only member is 33024, so default(SGFPMMessages) has no name.
    /// </summary>
    public enum SGFPMMessages
    {
        DEV_AUTOONEVENT = 33024
    }

    public enum SGFPMPortAddr
    {
        USB_AUTO_DETECT = 597,
        LPT3 = 956,
        LPT2 = 632,
        LPT1 = 888,
        AUTO_DETECT = 0
    }

    /// <summary>
    /// The ten levels run from 0 to 9 without gaps, so numeric comparisons follow the order of the
    /// names.
    /// </summary>
    public enum SGFPMSecurityLevel
    {
        HIGHEST = 9,
        HIGHER = 8,
        HIGH = 7,
        ABOVE_NORMAL = 6,
        NORMAL = 5,
        BELOW_NORMAL = 4,
        LOW = 3,
        LOWER = 2,
        LOWEST = 1,
        NONE = 0,
    }

    /// <summary>
    /// No member is 0, so an unset field of this type matches no format.
    /// </summary>
    public enum SGFPMTemplateFormat
    {
        ISO19794 = 768,
        SG400 = 512,
        ANSI378 = 256
    }
}
