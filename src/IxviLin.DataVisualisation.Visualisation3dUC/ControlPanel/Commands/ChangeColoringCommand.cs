/*
 * Recolors the pipeline from the current graph boundaries and redraws the viewport; the command is
 * enabled only while the boundaries are valid.
 */
using System;
using System.Windows.Input;
using devDept.Eyeshot;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.Commands
{
    internal class ChangeColoringCommand : ICommand
    {
        private readonly ColorGraphVm _parentVm;
        private readonly Model _viewport;

        public ChangeColoringCommand(ColorGraphVm parentVm, Model viewport)
        {
            _parentVm = parentVm;
            _viewport = viewport;
        }

        public void Execute(object parameter)
        {
            // A null minimum or maximum is passed as 0 through GetValueOrDefault, while the
            // reference value is passed through unchanged.
            _parentVm.ColoringController.ReColorPipeline(_parentVm.GraphBoundaries.MinValue.GetValueOrDefault(),
                _parentVm.GraphBoundaries.MaxValue.GetValueOrDefault(), _parentVm.GraphBoundaries.ReferenceValue,
                _parentVm.GraphBoundaries.IsStartFrom0);
            _parentVm.ResetBackground();
            // Entities are regenerated before Invalidate so that the repaint uses the new colors.
            _viewport.Entities.Regen();
            _viewport.Invalidate();
        }

        public bool CanExecute(object parameter)
        {
            // Each query clears IsChanged as a side effect before validity is reported.
            _parentVm.GraphBoundaries.IsChanged = false;
            return _parentVm.GraphBoundaries.IsValid;
        }

        public event EventHandler CanExecuteChanged;

        protected virtual void RaiseCanExecuteChange()
        {
            if (CanExecuteChanged != null)
                CanExecuteChanged(this, new EventArgs());
        }
    }
}
