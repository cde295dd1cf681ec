/*
 * A condition for a pipe end, with an end type and an open or closed state; ToString joins them,
 * as in an end type name followed by Closed.
 */
namespace IxviLin.Common.Visualisation3d.Core.Entities.PipeConditions
{
    public class Endpoint : BaseElementCondition
    {
        public Endpoint()
        {
            Type = ConditionType.EndPoint;
            // An end point never refers to a second node.
            HasRelatedNode = false;
        }

        public bool IsClosed { get; set; }
        public EndType EndConditionType { get; set; }

        public override string ToString()
        {
            return EndConditionType + (IsClosed ? "Closed" : "Opened");
        }
    }
}
