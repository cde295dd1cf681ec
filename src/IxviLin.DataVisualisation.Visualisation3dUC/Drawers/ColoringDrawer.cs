/*
 * Recolors or uncolors the pipeline as a background job and then refreshes the viewport with the
 * result. The constructor resets the color ranges only when coloring data is supplied. DoWork then
 * chooses between coloring and uncoloring, sets every element's displacement back to zero and
 * clears the element-information labels. WorkCompleted removes the ruled-surface layer, adds the
 * pipeline's entities again and redraws. Any exception thrown there is stored in the failure flag
 * and message for the caller to read.
 */
#nullable disable

using System.ComponentModel;
using IxviLin.Common.Visualisation3d.Core.Coloring;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using System;

namespace IxviLin.DataVisualisation.Visualisation3dUC.Drawers
{
    /// <summary>
    /// Drawer class for displace model.
    /// </summary>
    public class ColoringDrawer : devDept.Eyeshot.WorkUnit
    {
        /// <summary>
        /// Progress is reported as step 0 and then step 1 of this total.
        /// </summary>
        const int _totalSteps_ = 2;

        /// <summary>
        /// Only the catch in WorkCompleted sets this and the message, so the message stays null
        /// when nothing fails.
        /// </summary>
        bool _failed;
        string _message;
        readonly ColoringInputData _colorData;
        readonly PlePipeline _plePipeline;

        //--------------------------------------------------------------------------------------------------------------

        public bool WorkCompletedFailure => _failed;

        public string WorkCompletedFailureMessage => _message;

        //--------------------------------------------------------------------------------------------------------------

        public ColoringDrawer(PlePipeline plePipeline, ColoringInputData colorData)
        {
            this._plePipeline = plePipeline;

            // With null data the old ranges are kept, because DoWork will uncolor rather than
            // color.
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
            // If this check returns false, none of the coloring or cleanup below runs.
            if (!UpdateProgressAndCheckCancelled(0, _totalSteps_, "Coloring..", worker, doWorkEventArgs, false))
                return;

            _plePipeline.SiS.SetSisState(hideOuter: false);

            // Both null data and data without a table take the uncolor branch, which is then
            // handed the possibly null _colorData.
            if ((_colorData != null)  &&  _colorData.Description.HasTable)
                _plePipeline.Coloring.ColorPipeline(_colorData, true);
            else
                _plePipeline.Coloring.UncolorPipeline(_colorData, true);

            //--

            if (!UpdateProgressAndCheckCancelled(1, _totalSteps_, "Clear previous settings..", worker, doWorkEventArgs, false))
                return;

            //Reset displacements to zero!
            _plePipeline.DisplaceElements(0d);
            // The elements are first moved by zero, and only then is the stored displacement data
            // cleared.
            _plePipeline.ClearDisplacements();

            //Remove from display and data
            _plePipeline.Labels.SwitchOffAllUserSelectedLabels();
            // Only the element-information layer is emptied, so labels on other layers stay.
            _plePipeline.Labels.LayerLabels[LayerType.ElementInformation].Clear();
        }

        /// <summary>
        /// When completed.
        /// </summary>
        protected override void WorkCompleted(devDept.Eyeshot.Environment viewportLayout)
        {
            // Exceptions are caught and not rethrown, so callers must check WorkCompletedFailure
            // afterwards.
            try
            {
                //Remove the ruled surface (used for cutting the foundation)
                if (viewportLayout.Layers.Contains(LayerType.RuledSurface.ToString()))
                    _ = viewportLayout.Layers.Remove(LayerType.RuledSurface.ToString());

                //--

                ViewPortHelper.AddEntitiesToViewport(_plePipeline, (devDept.Eyeshot.Model)viewportLayout);
                // Regeneration comes before the bounding box update so the box covers the entities
                // that were just added, and Invalidate then triggers the redraw.
                viewportLayout.Entities.Regen();
                viewportLayout.Entities.UpdateBoundingBox();
                viewportLayout.Invalidate();
            }
            catch (Exception ex)
            {
                _failed = true;
                _message = ex.Message;
            }
        }
    }//Cls
}
