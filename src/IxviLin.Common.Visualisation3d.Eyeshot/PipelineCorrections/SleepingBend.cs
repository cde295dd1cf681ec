using devDept.Geometry;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.PipelineCorrections
{
    public class SleepingBend
    {
        /// <summary>
        /// Makes the two Sleeping Bends that are connected with eachother to closely follow the profile of a circle
        /// Straight lines are used between the two ends to connect the circlelike profiles
        /// In order to show the drawing correctly
        /// </summary>
        /// <param name="el">EyeshotElement which will be corrected if it is SleepingBend-SleepingBend or Dummy-SleepingBend</param>
        public static void PerformSleepingBendCorrections(ElementAsMeshEntity el, ElementAsMeshEntity prevEl)
        {
            // Works only when at least one of the pair is a sleeping bend and neither is vertical.
            if ((prevEl.ElementData.IsSleepingBend || el.ElementData.IsSleepingBend) && (!prevEl.IsVertical && !el.IsVertical))
            {
                // Vertices are split into halves: the first is the start ring and the second the
                // end ring.
                int Start = prevEl.ElementEntity.Vertices.Length / 2; int End = el.ElementEntity.Vertices.Length / 2;

                for (int i = 0; i < End; i++)
                {
                    // Stops before moving any vertex if the meshes differ in size, so the rings
                    // match one to one.
                    if (el.ElementEntity.Vertices.Length != prevEl.ElementEntity.Vertices.Length)
                        return;
                    var p = GetMiddlePointOnCircle(el, i, prevEl, Start);
                    // Both elements get their own clone of the shared point, so each mesh holds
                    // its own vertex.
                    el.ElementEntity.Vertices[i] = (Point3D)p.Clone();
                    prevEl.ElementEntity.Vertices[Start + i] = (Point3D)p.Clone();
                }
            }
        }

        private static Point3D GetMiddlePointOnCircle(EyeshotElementBase el, int i, ElementAsMeshEntity prev, int endOffSet)
        {
            Vector3D v1 = new Vector3D(el.StartPointE, el.ElementEntity.Vertices[i]), v2 = new Vector3D(el.StartPointE, prev.ElementEntity.Vertices[endOffSet + i]);
            // Averages the two direction vectors, then sets the length to the bend radius so the
            // joint lies on the arc.
            var v = (v1 + v2) / 2;
            v.Length = el.ElementData.Radius;
            return el.StartPointE + v;
        }
    }
}
