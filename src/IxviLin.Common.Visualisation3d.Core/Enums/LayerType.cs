/*
 * Display layers are numbered in declaration order from GroundLevel = 0, so inserting a member
 * shifts every later value.
 */
namespace IxviLin.Common.Visualisation3d.Core.Enums
{
	public enum LayerType
	{
		GroundLevel = 0,
		WaterLevel,
		Centerline,
		UndisplacedCenterline,
		Settlements,
		Elements,
		ElementDiameterFixes,
		DirectionArrow,
		Idents,
		UndisplacedPipeline,
		PolygonPoints,
		BendIndicators,
		Constraints,
		Connections,
		ElasticElements,
		WeakElements,
		NodeNumbers,
		ElementInformation,
		DistanceMeasurement,
		/// <summary>
		/// A surface used for cutting the foundation
		/// </summary>
		RuledSurface
	}
}
