/*
 * Fills SelectedPipelineIDs and RemoveIdenticalComponents in the shared PcfData, which
 * PcfProcessor.Process reads afterwards. A single pipeline is chosen without asking, while several
 * open a modal FormSelect dialog. No pipelines gives FindError and a cancelled dialog gives
 * UserAbort.
 */
using System;
using System.Windows.Forms;

using IxviLin.Utils.PCF.Enums;

namespace IxviLin.Utils.PCF
{
    public class PipelineSelector : PcfBase
    {
        private readonly bool _multi;

        public PipelineSelector(PcfData data, bool multiFile) : base(data)
        {
            _multi = multiFile;
        }

        public Results Select()
        {
            NoError();
            if (_data.PipelineIDs().Count < 1)
                return Error(Results.FindError, "No pipelines found during import.", "Pipeline IDs list is empty");
            else if (_data.PipelineIDs().Count == 1)
            {
                _data.SelectedPipelineIDs = _data.PipelineIDs(); // Automatic selection
                // Removing repeated components compares pipelines in pairs, so with one pipeline
                // it is turned off.
                _data.RemoveIdenticalComponents = false;
            }
            else
            {
                FormSelect form = new FormSelect(_data.PipelineIDs(), _multi);
                form.StartPosition = FormStartPosition.CenterParent;
                form.ShowDialog();

                if (form.DialogResult == DialogResult.OK)
                {
                    _data.RemoveIdenticalComponents = form.RemoveRepeated;
                    _data.SelectedPipelineIDs = form.SelectedIDs;
                }
                else
                    return Error(Results.UserAbort, "Import aborted by user.", "Pipeline selection dialog canceled.");
            }
            return Results.Success;
        }
    }
}
