/*
 * Lists pipe condition kinds with fixed numbers, plus three end types.
 */
namespace IxviLin.Common.Visualisation3d.Core.Entities.PipeConditions
{
	public enum ConditionType
	{
		EndPoint = 0,
		Support = 1,
		Connect = 2,
		Tee = 3,
		Roller = 4,
		Restraint = 5,
		SpringVertical = 6,
		SoilInteraction = 7
	}

	public enum EndType
	{
		Infinite,
		Fixed,
		Free
	}
}
