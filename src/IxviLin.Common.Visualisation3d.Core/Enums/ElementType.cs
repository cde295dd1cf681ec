/*
 * Bit flags, so kinds combine: Bend | Weak = 6.
 */
using System;

namespace IxviLin.Common.Visualisation3d.Core.Enums
{
	[Flags]
	public enum ElementType
	{
		Normal = 1,
		Bend = 2,
		Weak = 4,
		Node = 8,
		External = 16,
		Soil = 32
	}
}
