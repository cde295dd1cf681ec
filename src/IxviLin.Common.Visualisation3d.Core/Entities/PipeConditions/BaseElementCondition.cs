/*
 * Base for a condition placed at a node, with an optional second, related node; ToString shows
 * only the condition type.
 */
namespace IxviLin.Common.Visualisation3d.Core.Entities.PipeConditions
{
    public class BaseElementCondition
    {
        public int NodeNr { get; set; }
        public bool HasRelatedNode { get; set; }
        public int RelatedNodeNr { get; set; }
        public ConditionType Type { get; set; }

        public override string ToString()
        {
            return Type.ToString();
        }
    }
}
