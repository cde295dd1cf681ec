// Stand-in for the CodeMeter runtime API (see README). It answers as a CodeMeter runtime on this
// machine with nothing attached would: the local runtime (and one named as this machine) can be
// reached, no other server answers and none is found on the network, no box is attached, and
// access to every licence is refused.
using System;

namespace CodeMeter
{
    public enum CmError { CMERROR_NO_ERROR = 0, CMERROR_INVALID_HANDLE = 105, CMERROR_SERVER_NOT_FOUND = 101, CMERROR_ENTRY_NOT_FOUND = 200, CMERROR_BOX_NOT_FOUND = 201, CMERROR_ACCESS_DENIED = 212 }

    /// <summary>A handle to the runtime (subsystem) or to a licence entry.</summary>
    public sealed class HCMSysEntry
    {
        internal HCMSysEntry(string server) { Server = server; }
        internal string Server { get; }
    }

    /// <summary>What an access asks for: a firm code of 0 asks for the runtime itself.</summary>
    public class CmAccess2
    {
        public uint FirmCode { get; set; }
        public uint ProductCode { get; set; }
        public uint FeatureCode { get; set; }
        public string ServerName { get; set; }
        public CmBoxInfo CmBoxInfo { get; set; }
    }

    /// <summary>One product item of a box: its product code, text and feature map.</summary>
    public class CmBoxEntry
    {
        public uint ProductCode { get; set; }
        public uint ProductItemReference { get; set; }
        public uint FeatureMap { get; set; }
        public uint UnitCounter { get; set; }
        public string Text { get; set; }
    }

    public class Api
    {
        public const int RuntimeVersion = 7;
        private CmError _lastError;

        private static bool IsThisMachine(string server) =>
            string.IsNullOrEmpty(server) || server == "127.0.0.1" || server == "::1" ||
            server.Equals("localhost", StringComparison.OrdinalIgnoreCase) || server.Equals(Environment.MachineName, StringComparison.OrdinalIgnoreCase);

        public HCMSysEntry CmAccess2(CmAccessOption option, CmAccess2 access)
        {
            var server = option == CmAccessOption.Local ? null : access.ServerName;
            if (!IsThisMachine(server)) return Fail(CmError.CMERROR_SERVER_NOT_FOUND);
            if (access.FirmCode != 0) return Fail(access.CmBoxInfo == null ? CmError.CMERROR_ACCESS_DENIED : CmError.CMERROR_BOX_NOT_FOUND);
            _lastError = CmError.CMERROR_NO_ERROR;
            return new HCMSysEntry(server);
        }

        private HCMSysEntry Fail(CmError error)
        {
            _lastError = error;
            return null;
        }

        public CmError CmGetLastErrorCode() => _lastError;

        public bool CmRelease(HCMSysEntry handle)
        {
            _lastError = handle == null ? CmError.CMERROR_INVALID_HANDLE : CmError.CMERROR_NO_ERROR;
            return handle != null;
        }

        /// <summary>The runtime's major version; 0 without a handle.</summary>
        public int CmGetVersion(HCMSysEntry handle) => handle == null ? 0 : RuntimeVersion;

        /// <summary>Fills boxes with the attached boxes and returns their number: none here.</summary>
        public int CmGetBoxes(HCMSysEntry handle, CmBoxInfo[] boxes)
        {
            _lastError = handle == null ? CmError.CMERROR_INVALID_HANDLE : CmError.CMERROR_BOX_NOT_FOUND;
            return 0;
        }

        /// <summary>Fills entries with the firm's product items in the box: no box, so none.</summary>
        public int CmGetBoxContents(HCMSysEntry handle, uint firmCode, CmBoxInfo box, CmBoxEntry[] entries)
        {
            _lastError = handle == null ? CmError.CMERROR_INVALID_HANDLE : CmError.CMERROR_BOX_NOT_FOUND;
            return 0;
        }

        /// <summary>The name given to a box; no box here, so null.</summary>
        public string CmGetBoxName(HCMSysEntry handle, CmBoxInfo box)
        {
            _lastError = handle == null ? CmError.CMERROR_INVALID_HANDLE : CmError.CMERROR_BOX_NOT_FOUND;
            return null;
        }

        /// <summary>Fills servers with the CodeMeter servers found on the network: none answer.</summary>
        public int CmGetServers(HCMSysEntry handle, string[] servers)
        {
            _lastError = handle == null ? CmError.CMERROR_INVALID_HANDLE : CmError.CMERROR_SERVER_NOT_FOUND;
            return 0;
        }
    }
}
