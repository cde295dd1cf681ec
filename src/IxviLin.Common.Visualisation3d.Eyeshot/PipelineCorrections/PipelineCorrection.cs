using System.Linq;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.PipelineCorrections;

public static class PipelineCorrection
{
    /// <summary>
    /// Caps diameter changes and closed ends, then joins sleeping bends with their predecessor.
    /// Elements without a mesh (soil) are skipped.
    /// </summary>
    public static void PerformCorrections(PipelineAsMesh pipeline)
    {
        var elements = pipeline.Elements.Where(el => el.ElementEntity != null).ToList();
        for (var i = 0; i < elements.Count; i++)
        {
            DiameterChanges.PerformDiameterChangeCorrections(elements[i]);
            if (i > 0)
            {
                SleepingBend.PerformSleepingBendCorrections(elements[i], elements[i - 1]);
            }
        }
    }
}
