namespace IxviLin.Common.Visualisation3d.Core.Enums
{
	/// <summary>
	/// Describes pipeline display type
	/// </summary>
	public enum PipelineType
	{
		/// <summary>
		/// Schematic
		/// </summary>
		Schematic = 0,
		/// <summary>
		/// Regular
		/// </summary>
		Regular,
		/// <summary>
		/// Pipe-in-pipe (SiS)
		/// </summary>
		Sis
	}
}
