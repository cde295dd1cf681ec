/*
 * Marks pipeline elements that belong to an outer or inner SiS group and switches the display
 * between the two groups. The constructor writes IsSiSOuter and IsSiSInner onto the supplied
 * element data, and AssignDefaultDiameterOuterElements enlarges the outer elements. SetSisState
 * later reads these flags through the mesh elements of PipelineAsMesh, which must be assigned
 * first. Each operation returns early when there is no data or the data reports none.
 */
using System;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo;
using IxviLin.Common.Visualisation3d.Eyeshot.Extensions;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities
{
    

    public class SiS
    {
        private readonly SisData _data;
        private readonly BasicElementData[] _elementData;

        public PipelineAsMesh PipelineAsMesh { get; set; }

        public LabelController Labels { get; set; }

        public bool IsSiSDataAvailable => _data != null && _data.HasData();

        public bool IsEnabled { get; private set; }

        public SiS(SisData data, BasicElementData[] elementData)
        {
            this._data = data;
            this._elementData = elementData;

            // Null data counts as disabled.
            IsEnabled = _data?.IsEnabled ?? false;
            
            IndicateSiSOuterPipeline();
        }

        private void IndicateSiSOuterPipeline()
        {
            if (_data == null || !_data.HasData())
                return;
            foreach (var elementData in _elementData)
            {
                // An element listed in both sets gets both flags; SetSisState then treats it as
                // outer.
                if (_data.OuterElements.Contains(elementData.Number))
                {
                    elementData.IsSiSOuter = true;
                }

                if (_data.InnerElements.Contains(elementData.Number))
                {
                    elementData.IsSiSInner = true;
                }
            }
        }

        public void AssignDefaultDiameterOuterElements(double defaultDiameter)
        {
            if (_data == null || !_data.HasData())
                return;
            // Outer elements get one and a half times the default, whatever their current
            // diameter; for example, 10 becomes 15.
            double diam = 1.5 * defaultDiameter;
            foreach (var elementData in _elementData)
            {
                if (_data.OuterElements.Contains(elementData.Number))
                {
                    elementData.Diameter = diam;
                }
            }

        }

        public void SetSisState(bool hideOuter)
        {
            if (_data == null || !_data.HasData())
                return;
            if (PipelineAsMesh == null)
            {
                throw new Exception("Please set PipelinesAsMesh before");
            }
            
            // With hideOuter true, outer elements become transparent and unselectable and lose
            // their user-selected labels, while inner ones become selectable. With false the roles
            // swap: inner elements become unselectable and their labels are switched off.
            foreach (var element in PipelineAsMesh.Elements)
            {
                if (element.ElementData.IsSiSOuter)
                {
                    element.MeshElementColoring.SwitchToTransparentColoring(hideOuter);
                    element.ElementEntity.Selectable = !hideOuter;
                    if (hideOuter && Labels != null)
                    {
                        // The label is identified by the element's top point, rounded.
                        Labels.SwitchOffUserSelectedLabel(element.TopPoint.ToPoint().ToRounded());
                    }
                    
                }
                else if (element.ElementData.IsSiSInner)
                {
                    // Selection is cleared on every switch, so an inner element is never left
                    // selected after it is made unselectable.
                    if (element.ElementEntity.Selected)
                        element.ElementEntity.Selected = false;
                    element.ElementEntity.Selectable = hideOuter;
                    if (!hideOuter && Labels != null)
                    {
                        Labels.SwitchOffUserSelectedLabel(element.TopPoint.ToPoint().ToRounded());
                    }
                }
                
            }
            
        }
    }
}
