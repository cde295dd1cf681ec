/*
 * Runs pipeline displacement as a two-step background work unit and then shows the result in an
 * Eyeshot model. DoWork defines the undisplaced elements and, unless only that was requested,
 * displaces the elements by the given factor; it reports progress and stops if cancelled before
 * either step. WorkCompleted adds the element and centerline layers. It then either hides them, or
 * refreshes arrows, constraints and diameter fixes and shows the elements or the centerline.
 */
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;
using devDept.Eyeshot;
using System.ComponentModel;
using System.Drawing;

namespace IxviLin.DataVisualisation.Visualisation3dUC.Drawers
{
    public class DisplacementDrawer : WorkUnit
    {
        /// <summary>
        /// Progress denominator: step 0 defines the undisplaced elements and step 1 displaces them.
        /// </summary>
        private const int _totalSteps_ = 2;
        private readonly PlePipeline _plePipeline;
        private readonly bool _isCenterline;
        private readonly bool _onlyDefineUndisplaced;
        private readonly double _displacementFactor;

        /// <summary>
        /// Defaults to a full displacement with factor 1, shown as elements rather than centerline.
        /// </summary>
        public DisplacementDrawer(PlePipeline plePipeline)
            : this(plePipeline, false)
        {
        }

        public DisplacementDrawer(PlePipeline plePipeline, bool onlyDefineUndisplaced)
            : this(plePipeline, false, onlyDefineUndisplaced, 1)
        {
        }

        /// <summary>
        /// displacementFactor is passed straight to DisplaceElements; the shorter constructors use
        /// 1.
        /// </summary>
        public DisplacementDrawer(PlePipeline plePipeline, bool isCenterline, bool onlyDefineUndisplaced, double displacementFactor)
        {
            _plePipeline = plePipeline;
            _isCenterline = isCenterline;
            _onlyDefineUndisplaced = onlyDefineUndisplaced;
            _displacementFactor = displacementFactor;
        }

        protected override void DoWork(BackgroundWorker worker, DoWorkEventArgs doWorkEventArgs)
        {
            if (!UpdateProgressAndCheckCancelled(0, _totalSteps_, "Defining undisplaced elements..", worker, doWorkEventArgs))
                return;
            _plePipeline.DefineUndisplacedElements();
            // Stops after the first step when only the undisplaced geometry is wanted.
            if (_onlyDefineUndisplaced) return;
            if (!UpdateProgressAndCheckCancelled(1, _totalSteps_, "Displacing the pipeline..", worker, doWorkEventArgs))
                return;
            _plePipeline.DisplaceElements(_displacementFactor);
        }

        protected override void WorkCompleted(Environment viewportLayout)
        {
            // Adds the Elements and Centerline layers in translucent tomato, with alpha 20 and 30
            // respectively.
            ViewPortHelper.AddLayerWithEntitites(_plePipeline, (Model)viewportLayout,
                new Layer(LayerType.Elements.ToString(), Color.FromArgb(20, Color.Tomato), null, 3, true));
            ViewPortHelper.AddLayerWithEntitites(_plePipeline, (Model)viewportLayout,
                new Layer(LayerType.Centerline.ToString(), Color.FromArgb(30, Color.Tomato), null, 3, true));
            // In define-only mode both layers are turned off, each guarded by a Contains check.
            if (_onlyDefineUndisplaced)
            {
                if (viewportLayout.Layers.Contains(LayerType.Elements.ToString()))
                    viewportLayout.Layers.TurnOff(LayerType.Elements.ToString());
                if (viewportLayout.Layers.Contains(LayerType.Centerline.ToString()))
                    viewportLayout.Layers.TurnOff(LayerType.Centerline.ToString());
            }
            else
            {
                ViewPortHelper.AddElementDiameterFixes(_plePipeline, (Model)viewportLayout);
                ViewPortHelper.ReloadLayerEntities(_plePipeline, (Model)viewportLayout, LayerType.DirectionArrow);
                ViewPortHelper.ReloadLayerEntities(_plePipeline, (Model)viewportLayout, LayerType.DirectionArrow);
                ViewPortHelper.ReloadLayerEntities(_plePipeline, (Model)viewportLayout, LayerType.Constraints);
                // Centerline view hides the elements, shows the centerline and hides the
                // undisplaced centerline if that layer exists; otherwise the elements are shown
                // and the centerline hidden.
                if (_isCenterline)
                {
                    viewportLayout.Layers.TurnOff(LayerType.Elements.ToString());
                    viewportLayout.Layers.TurnOn(LayerType.Centerline.ToString());
                    if (viewportLayout.Layers.Contains(LayerType.UndisplacedCenterline.ToString()))
                        viewportLayout.Layers.TurnOff(LayerType.UndisplacedCenterline.ToString());
                }
                else
                {
                    viewportLayout.Layers.TurnOn(LayerType.Elements.ToString());
                    viewportLayout.Layers.TurnOff(LayerType.Centerline.ToString());
                }
            }
            // Regenerates the entities and recomputes the bounding box after the layer changes,
            // then invalidates so the model repaints.
            viewportLayout.Entities.Regen();
            viewportLayout.Entities.UpdateBoundingBox();
            viewportLayout.Invalidate();
        }
    }
}
