/*
 * Event data telling handlers whether a version check is starting (true) or has ended (false).
 */
using System;

namespace IxviLin.Common.Utils.VersionCheck
{
  public class BusyEventArgs : EventArgs
  {
    public bool Busy { get; private set; }
    public BusyEventArgs(bool busy)
    {
      Busy = busy;
    }
  }
}
