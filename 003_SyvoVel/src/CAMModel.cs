using System;
using System.Collections.Generic;
using System.IO;
using SolidEdgeFramework_VALRETIA;
using SolidEdgeFrameworkSupport_VALRETIA;
using VALRETIA.SolidEdge.Basic;

namespace SyvoVel
{
    /// <summary>The dimension actions of one command run, and the copy of the part that they make.</summary>
    internal class CAMModel
    {
        private readonly List<CAMDimAction> _Actions = new List<CAMDimAction>();

        internal bool SaveCAMModel { get; set; }

        internal void ClearActions()
        {
            _Actions.Clear();
            SaveCAMModel = false;
        }

        internal void AddAction(CAMDimAction Action)
        {
            _Actions.Add(Action);
        }

        /// <summary>
        /// Saves a copy of the active part beside it, its name ending in "_CAM", in which the processed
        /// dimensions hold their calculated values. The part itself keeps its values.
        /// </summary>
        internal void CreateCAMModel(Application SEApplication)
        {
            SolidEdgePart_VALRETIA.PartDocument PartDoc = SEApplication.ActiveDocument as SolidEdgePart_VALRETIA.PartDocument;
            if (PartDoc == null)
            {
                return;
            }
            VariableList VList = (VariableList)((Variables)PartDoc.Variables).Query("*", null, SolidEdgeConstants_VALRETIA.VariableVarType.VariableVarTypeVariable, false);
            Dictionary<Dimension, double> Originals = new Dictionary<Dimension, double>();
            for (int i = 1; i <= VList.Count; i++)
            {
                Dimension SEDim = VList.Item(i) as Dimension;
                CAMDimAction Action = SEDim == null ? null : _Actions.Find(A => A.Process && A.DimName == SEDim.SystemName);
                if (Action != null)
                {
                    Originals[SEDim] = SEDim.Value;
                    // Back from mm or degrees to the document's metres or radians.
                    SEDim.Value = new SEDimInfo(SEDim).IsAngular ? Action.CalculatedValue * Math.PI / 180.0 : Action.CalculatedValue / 1000.0;
                }
            }
            string Folder = Path.GetDirectoryName(Path.GetFullPath(PartDoc.FullName));
            PartDoc.SaveCopyAs(Path.Combine(Folder, Path.GetFileNameWithoutExtension(PartDoc.FullName) + "_CAM" + Path.GetExtension(PartDoc.FullName)));
            foreach (KeyValuePair<Dimension, double> Original in Originals)
            {
                Original.Key.Value = Original.Value;
            }
        }
    }
}
