/*
 * Abstract base holding shared PcfData and error state; derived classes return through Error to
 * record a failure and its result code, and call NoError to clear it.
 */
namespace IxviLin.Utils.PCF
{
    public abstract class PcfBase
    {
        protected readonly PcfData _data;

        public bool TestMode { get; set; }
        public string TestFile { get; set; }

        public bool ErrorOccurred { get; private set; }
        public string LastError { get; private set; }
        public string LastErrorAdditional { get; private set; }

        protected PcfBase(PcfData data)
        {
            _data = data;
        }

        protected Enums.Results Error(Enums.Results result, string msg, string info)
        {
            ErrorOccurred        = true;
            // Only an empty message gets the generic text; a null message stays null.
            LastError            = msg == "" ? "Unknown error occurred." : msg;
            LastErrorAdditional  = info;

            return result;
        }

        protected void NoError()
        {
            ErrorOccurred        = false;
            LastError            = null;
            LastErrorAdditional  = null;
        }
    }
}
