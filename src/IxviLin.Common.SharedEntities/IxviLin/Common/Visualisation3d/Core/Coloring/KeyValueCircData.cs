/*
 * Serializable pairing of an integer key with a list of doubles whose entries may be null.
 */
#nullable enable

using System.Collections.Generic;

namespace IxviLin.Common.Visualisation3d.Core.Coloring
{
    [System.Serializable]
    public class KeyValueCircData
    {
        public int Key { get; set; }
        public List<double?> Value { get; set; }
    }
}
