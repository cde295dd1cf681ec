/*
 * Builds the whole pipeline in three background steps and then puts its entities into the
 * viewport. Each build call follows its own progress and cancellation check, so a cancel leaves
 * the later steps undone. Initialize runs first, then the main elements, then the other elements.
 * Exceptions raised while adding entities are stored in a failure flag and message, not rethrown.
 */
#nullable disable

using System.ComponentModel;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;
using System;

namespace IxviLin.DataVisualisation.Visualisation3dUC.Drawers
{
    /// <summary>
    /// Ple full pipeline drawer class
    /// </summary>
    public class FullPipelineDrawer : devDept.Eyeshot.WorkUnit
    {
        /// <summary>
        /// Progress is reported as steps 1, 2 and 3 of this total.
        /// </summary>
        const int _totalSteps_ = 3;

        bool _failed;
        string _message;

        /// <summary>
        /// The setter is public, so replacing the pipeline between DoWork and WorkCompleted would
        /// add another pipeline's entities than the one that was built.
        /// </summary>
        public PlePipeline PlePipeline { get; set; }

        //--------------------------------------------------------------------------------------------------------------

        public bool WorkCompletedFailure => _failed;

        public string WorkCompletedFailureMessage => _message;

        //--------------------------------------------------------------------------------------------------------------

        public FullPipelineDrawer(PlePipeline plePipeline)
        {
            PlePipeline = plePipeline;
            _failed = false;
            // This starts empty rather than null, and it is overwritten only on failure.
            _message = "";
        }

        //--------------------------------------------------------------------------------------------------------------

        /// <summary>
        /// Build the full pipeline in background.
        /// </summary>
        protected override void DoWork(BackgroundWorker worker, DoWorkEventArgs doWorkEventArgs)
        {
            if (!UpdateProgressAndCheckCancelled(1, _totalSteps_, "Initialize..", worker, doWorkEventArgs, false))
                return;
            // Initialize runs before both Define calls.
            PlePipeline.Initialize();

            if (!UpdateProgressAndCheckCancelled(2, _totalSteps_, "Defining main objects..", worker, doWorkEventArgs, false))
                return;
            PlePipeline.DefineMainElements();

            // The last check also reports 3 of 3, so progress shows complete just before the final
            // build call.
            if (!UpdateProgressAndCheckCancelled(3, _totalSteps_, "Defining other elements..", worker, doWorkEventArgs, false))
                return;
            PlePipeline.DefineOtherElements();
        }

        /// <summary>
        /// Show in background finished.
        /// </summary>
        protected override void WorkCompleted(devDept.Eyeshot.Environment viewportLayout)
        {
            try
            {
                // The cast requires a Model; any other environment throws InvalidCastException,
                // which the catch below records.
                ViewPortHelper.AddEntitiesToViewport(PlePipeline, (devDept.Eyeshot.Model)viewportLayout);
                viewportLayout.Entities.Regen();
                viewportLayout.Entities.UpdateBoundingBox();
                viewportLayout.Invalidate();
            }
            catch (Exception ex)
            {
                // Callers read this flag and the message after completion to find out that
                // entities were not added.
                _failed = true;
                _message = ex.Message;
            }
        }
    }
}
