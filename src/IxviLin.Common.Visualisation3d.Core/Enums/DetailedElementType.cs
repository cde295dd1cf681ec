namespace IxviLin.Common.Visualisation3d.Core.Enums
{
	/// <summary>
	/// Describes element type
	/// </summary>
	public enum DetailedElementType
	{
		/// <summary>
		/// Element is a weak element
		/// </summary>
		Weak = 0,
		/// <summary>
		/// Element is a joint
		/// </summary>
		Joint,
		/// <summary>
		/// Element is a bend, most common description
		/// </summary>
		Bend,
		/// <summary>
		/// Element is a mitre bend
		/// </summary>
		Mitre,
		/// <summary>
		/// Element is a elastic element
		/// </summary>
		Elas,
		/// <summary>
		/// Element is a support bend
		/// </summary>
		Supb,
		/// <summary>
		/// Element is a support end
		/// </summary>
		Supe,
		/// <summary>
		/// Element is a pipe
		/// </summary>
		Pipe,
		/// <summary>
		/// Element is a reducer
		/// </summary>
		Trun,
		/// <summary>
		/// Element is a T type connection
		/// </summary>
		Tbra,
		/// <summary>
		/// Element is a support type element
		/// </summary>
		Supp
	}
}
