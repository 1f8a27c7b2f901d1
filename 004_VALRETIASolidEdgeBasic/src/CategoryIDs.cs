using System;

namespace VALRETIA.SolidEdge.Basic
{
    /// <summary>The IDs of the host's command environments.</summary>
    public static class CategoryIDs
    {
        public static readonly Guid SEApplication = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b01}");
        public static readonly Guid SEPart = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b02}");
        public static readonly Guid SESheetMetal = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b03}");
        public static readonly Guid SEAssembly = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b04}");
        public static readonly Guid SESynchPart = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b05}");
        public static readonly Guid SESynchSheetMetal = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b06}");
        public static readonly Guid SESketch = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b07}");
        public static readonly Guid SESketch3D = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b08}");
        public static readonly Guid SEDraft = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b09}");
        public static readonly Guid SEDrawingViewEdit = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b0a}");
        public static readonly Guid SE2dModel = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b0b}");
        public static readonly Guid EditBlockView = new Guid("{5a1d7c2e-3f40-4b8e-9c61-0d2f7a3e1b0c}");
    }
}
