/*
 * Holds the parts of a PCF document: header, pipelines, materials and idents, plus two public
 * options that are readable only inside the assembly. Clear drops the four parts but keeps the
 * options. PipelineIDs returns the pipelines' identifiers, or an empty list when no pipelines are
 * set.
 */
using System.Collections.Generic;

namespace IxviLin.Utils.PCF
{
    public class PcfData
    {
        internal Header General { get; set; }
        internal List<Pipeline> Pipelines { get; set; }
        internal List<Material> Materials { get; set; }
        internal List<Ident> Idents { get; set; }

        public List<string> SelectedPipelineIDs { internal get; set; }
        public bool RemoveIdenticalComponents { internal get; set; }

        public PcfData() { }

        public void Clear()
        {
            this.General = null;
            this.Pipelines = null;
            this.Materials = null;
            this.Idents = null;
        }

        public List<string> PipelineIDs()
        {
            List<string> ids = new List<string>();

            if (this.Pipelines != null)
            {
                foreach (Pipeline pl in this.Pipelines) ids.Add(pl.Identifier);
            }

            return ids;
        }
    }
}
