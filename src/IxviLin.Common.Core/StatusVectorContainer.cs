using System;
using System.Runtime.InteropServices;
using IxviLin.Common.Utils;

namespace IxviLin.Common.Core
{
    /// <summary>
    /// Shared status flags read from unmanaged memory owned by a host process; StatusVector must
    /// point to at least 33 four-byte integers.
    /// </summary>
    public static class StatusVectorContainer
    {
        public static IntPtr StatusVector = IntPtr.Zero; // Pointer to the shared status vector

        private static readonly object LockVector = new object(); // Lock object to ensure thread-safe access to shared memory

        // Status vector indices
        public const int StatWaitOn = 32; // Silent mode flag
        public const int StatProcess = 30;

        /// <summary>
        /// With no vector attached the application behaves as not silent.
        /// </summary>
        public static bool IsNotSilentMode()
        {
            return StatusVector.Equals(IntPtr.Zero) || ReadStatusVector(StatWaitOn) > 0;
        }

        /// <summary>
        /// With no vector attached this reports calculating; otherwise only a negative process flag
        /// means idle.
        /// </summary>
        public static bool IsCalculating()
        {
            return StatusVector.Equals(IntPtr.Zero) || !(ReadStatusVector(StatProcess) < 0);
        }
        /// <summary>
        /// Reads an integer from the status vector (shared memory).
        /// </summary>
        /// <param name="intIndex">The index in the vector (each element is 4 bytes).</param>
        /// <returns>The integer value at the specified index.</returns>
        public static int ReadStatusVector(int intIndex)
        {
            EventLogger.LogVerbose("ModStatusVector.ReadStatusVector()");

            // The lock serialises access only within this process, not against the host.
            lock (LockVector)
            {
                // Read integer from unmanaged memory
                return Marshal.ReadInt32(StatusVector, intIndex * 4);
            }
        }

        /// <summary>
        /// Writes an integer to the status vector (shared memory).
        /// </summary>
        /// <param name="intIndex">The index in the vector (each element is 4 bytes).</param>
        /// <param name="intData">The integer value to write.</param>
        public static void WriteStatusVector(int intIndex, int intData)
        {
            EventLogger.LogVerbose("ModStatusVector.WriteStatusVector()");

            lock (LockVector)
            {
                // Write integer to unmanaged memory
                Marshal.WriteInt32(StatusVector, intIndex * 4, intData);
            }
        }
    }
}
