using devDept.Geometry;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element;
using System.Linq;


namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.PipelineCorrections
{
    public class DiameterChanges
    {
        /// <summary>
        /// Adds a ring to the largest pipe at a diameter change or a closed end (to hide the pipes inside)
        /// </summary>
        internal static void PerformDiameterChangeCorrections(ElementAsMeshEntity el)
        {
            // Caps an open end by filling a ring of vertices as a flat mesh.
            if (el == null) return;
            //If the element has a diameter transition bend
            //The diameter has been changed in such way that we could put the ring somewhere else
            //Get the other Endpoint
            BasicElementData nextEl = el.ElementData.Next != null && el.ElementData.Next.DetailedElementType == DetailedElementType.Trun ? el.ElementData.Next.Next : el.ElementData.Next;
            // Caps only the larger pipe at a shared point, so the smaller pipe inside is hidden;
            // closed ends are always capped.
            if ((nextEl != null
                 && nextEl.ElementType != ElementType.Node
                 && el.ElementData.Diameter > nextEl.Diameter
                 && el.ElementData.EndPoint.Equals(nextEl.StartPoint)) || el.ElementData.IsClosedEnd)
            {
                // Uses the second half of the vertices, which is the end ring.
                var newEntity = new devDept.Eyeshot.Entities.Region(new devDept.Eyeshot.Entities.LinearPath(el.ElementEntity.Vertices.Skip(el.ElementEntity.Vertices.Length / 2).ToArray())).ConvertToMesh(0, devDept.Eyeshot.Entities.Mesh.natureType.Smooth);
                el.DiameterJumpFix.Add(new ElementDiameterJumpFix { FixEntity = newEntity, PositioNode = ElementNode.End });
            }

            BasicElementData prevEl = el.ElementData.Previous != null && el.ElementData.Previous.DetailedElementType == DetailedElementType.Trun ? el.ElementData.Previous.Previous : el.ElementData.Previous;

            if ((prevEl != null
                      && prevEl.ElementType != ElementType.Node
                      && el.ElementData.Diameter > prevEl.Diameter
                      && el.ElementData.StartPoint.Equals(prevEl.EndPoint)) || el.ElementData.IsClosedStart)
            {
                // Uses the first half of the vertices, which is the start ring.
                var newEntity = new devDept.Eyeshot.Entities.Region(new devDept.Eyeshot.Entities.LinearPath(el.ElementEntity.Vertices.Take(el.ElementEntity.Vertices.Length / 2).ToArray())).ConvertToMesh(0, devDept.Eyeshot.Entities.Mesh.natureType.Smooth);
                el.DiameterJumpFix.Add(new ElementDiameterJumpFix { FixEntity = newEntity, PositioNode = ElementNode.Begin });
            }
        }

    }
}
