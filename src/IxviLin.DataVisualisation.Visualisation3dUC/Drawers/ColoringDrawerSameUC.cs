#nullable disable

using IxviLin.Common.Visualisation3d.Core.Coloring;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;
using System.ComponentModel;

namespace IxviLin.DataVisualisation.Visualisation3dUC.Drawers
{
    /// <summary>
    /// Drawer for coloring structures which have same values.
    /// </summary>
    public class ColoringDrawerSameUC : devDept.Eyeshot.WorkUnit
    {
        /// <summary>
        /// One progress step covers the whole colouring pass, reported as step 0 of 1.
        /// </summary>
        const int _totalSteps_ = 1;

        readonly ColoringInputData _colorData;
        readonly PlePipeline _plePipeline;

        //--------------------------------------------------------------------------------------------------------------

        public ColoringDrawerSameUC(PlePipeline plePipeline, ColoringInputData colorData)
        {
            this._plePipeline = plePipeline;

            // A null colorData means uncolouring, so the existing colour ranges are kept.
            if (colorData != null)
                //Reset color range if previous coloring was negative and if current coloring is positive or vice versa for entire model!!
                plePipeline.Coloring.ColoringData.ColorSelector.ResetColorRanges();

            this._colorData = colorData;
        }

        //--------------------------------------------------------------------------------------------------------------

        /// <summary>
        /// Apply color changes in background.
        /// </summary>
        protected override void DoWork(BackgroundWorker worker, DoWorkEventArgs doWorkEventArgs)
        {
            // The cancel check runs before any pipeline change, so a cancelled job leaves the
            // colouring untouched.
            if (!UpdateProgressAndCheckCancelled(0, _totalSteps_, "Coloring..", worker, doWorkEventArgs, false))
                return;

            // Colouring needs result data with a table; a null input or one without a table
            // uncolours the pipeline instead.
            if ((_colorData != null)  &&  _colorData.Description.HasTable)
                _plePipeline.Coloring.ColorPipeline(_colorData, true);
            else
                _plePipeline.Coloring.UncolorPipeline(_colorData, true);
        }

        /// <summary>
        /// When completed.
        /// </summary>
        protected override void WorkCompleted(devDept.Eyeshot.Environment viewportLayout)
        {
            // Regen must run before the bounding box update and redraw, so the new colours are
            // applied to the entities first.
            viewportLayout.Entities.Regen();
            viewportLayout.Entities.UpdateBoundingBox();
            viewportLayout.Invalidate();
        }
    }
}
