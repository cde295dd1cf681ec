/*
 * Event data carrying one parsed VersionInfo from the page scan to the handler that collects it.
 */
using System;

namespace IxviLin.Common.Utils.VersionCheck
{
  internal class VersionEventArgs : EventArgs
  {
    public VersionInfo Version { get; private set; }
    public VersionEventArgs(VersionInfo version)
    {
      Version = version;
    }
  }
}
