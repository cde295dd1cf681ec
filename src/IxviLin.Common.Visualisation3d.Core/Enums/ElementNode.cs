namespace IxviLin.Common.Visualisation3d.Core.Enums
{
	/// <summary>
	/// Element nodes available to display
	/// </summary>
	public enum ElementNode
	{
		/// <summary>
		/// Beginning of the element
		/// </summary>
		Begin,
		/// <summary>
		/// Ending of the element
		/// </summary>
		End
	}
}
