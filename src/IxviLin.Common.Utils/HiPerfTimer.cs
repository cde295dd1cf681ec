/*
 * Times code with the Windows high-resolution performance counter. It keeps two separate
 * intervals, Start/Stop and StartProcess/StopProcess. Each duration is the tick difference divided
 * by the counter frequency. Both durations are NaN while timing is disabled. Stop(df) can also
 * record the current Duration in DfData under a positive key.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Threading;

namespace IxviLin.Common.Utils
{
    public class HiPerfTimer
    {
        #region Constructor

        private long _startTime, _stopTime;
        private long _startProcess, _stopProcess;
        private readonly long _freq;
        private bool _enabled;

        public bool Enabled
        {
            // ReSharper disable once UnusedMember.Global
            get { return _enabled; }
            set
            {
                _enabled = value;
                // Turning timing on or off clears every recorded duration.
                DfData.Clear();
            }
        }
        // ReSharper disable once UnusedAutoPropertyAccessor.Global
        public Dictionary<int, double> DfData { get; set; }

        public HiPerfTimer()
        {
            DfData = new Dictionary<int, double>();
            _enabled = false;
            _startTime = 0;
            _stopTime = 0;
            _startProcess = 0;
            _stopProcess = 0;

            // ReSharper disable InconsistentNaming
            if (!QueryPerformanceFrequency(out _freq))
            // ReSharper restore InconsistentNaming
            { throw new Win32Exception("High-performance counter not supported."); }
        }
        #endregion

        #region Kernel32 Interop

        [DllImport("Kernel32.dll")]
        private static extern bool QueryPerformanceCounter(out long lpPerformanceCount);
        [DllImport("Kernel32.dll")]
        private static extern bool QueryPerformanceFrequency(out long lpFrequency);

        #endregion

        public void Reset()
        {
            DfData.Clear();
            _startTime = 0;
            _stopTime = 0;
            _startProcess = 0;
            _stopProcess = 0;
        }

        public void Start()
        {
            // Sleep(0) gives up the rest of the time slice before the counter is read, which makes
            // an interruption inside the timed code less likely.
            Thread.Sleep(0);
            if (_enabled) QueryPerformanceCounter(out _startTime);
        }

        public void Stop(int df)
        {
            if (_enabled) QueryPerformanceCounter(out _stopTime);
            // Keys of zero or below are not recorded, and a repeated key overwrites the older
            // value. While timing is disabled, a NaN is still stored for a positive key.
            if(df>0)
            {
                if(DfData.ContainsKey(df))
                {
                    DfData[df] = Duration;
                }
                else DfData.Add(df, Duration);
            }
        }

        public void StartProcess()
        {
            Thread.Sleep(0);
            if (_enabled) QueryPerformanceCounter(out _startProcess);
        }

        public void StopProcess()
        {
            if (_enabled) QueryPerformanceCounter(out _stopProcess);
        }

        /// <summary>
        /// Duration in Secs
        /// </summary>
        public double Duration
        {
            // Example: with a frequency of 10,000,000 ticks per second and 25,000,000 elapsed
            // ticks, this returns 2.5 seconds.
            get { return _enabled ? ((Double) (_stopTime - _startTime) / _freq) : Double.NaN; }
        }

        public double DurationProcess
        {
            get { return _enabled ? ((Double) (_stopProcess - _startProcess) / _freq) : Double.NaN; }
        }
    }
}
