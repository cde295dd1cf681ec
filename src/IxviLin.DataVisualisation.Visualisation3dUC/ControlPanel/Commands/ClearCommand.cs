/*
 * Resets the graph boundaries to their defaults and then reapplies coloring through the injected
 * recolor command.
 */
using System;
using System.Windows.Input;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.Commands
{
    internal class ClearCommand : ICommand
    {
        private readonly GraphBoundariesVm _boundariesVm;
        private readonly ICommand _reColorCmd;

        public ClearCommand(GraphBoundariesVm boundariesVm, ICommand reColorCmd)
        {
            _boundariesVm = boundariesVm;
            _reColorCmd = reColorCmd;
        }

        public void Execute(object parameter)
        {
            // Clears the reference value, restores the initial maximum and turns start-from-zero
            // back on before the minimum is reset.
            _boundariesVm.ReferenceValue = null;
            _boundariesVm.MaxValue = _boundariesVm.InitialMaxValue;
            _boundariesVm.IsStartFrom0 = true;
            _boundariesVm.SetMinValues();
            // If the injected command reports that it cannot run, the boundaries stay reset but
            // that command is not executed.
            if (_reColorCmd.CanExecute(null))
            {
                _reColorCmd.Execute(null);
            }
        }

        public bool CanExecute(object parameter)
        {
            // Always enabled; only the follow-up recolor step is gated.
            return true;
        }

        public event EventHandler CanExecuteChanged;

        protected virtual void RaiseCanExecuteChange()
        {
            if (CanExecuteChanged != null)
                CanExecuteChanged(this, new EventArgs());
        }
    }
}
