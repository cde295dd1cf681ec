namespace IxviLin.Common.Visualisation3d.Core.Enums
{
	/// <summary>
	/// Label types available
	/// </summary>
	public enum LabelType
	{
		/// <summary>
		/// Specifies node type label
		/// </summary>
		Ident = 0,
		/// <summary>
		/// Specifies element type label
		/// </summary>
		Node,
		/// <summary>
		/// Specifies polygon type label
		/// </summary>
		Polygon,
		/// <summary>
		/// Specifies node information and user-selected labels
		/// </summary>
		Other
	}
}
