/*
 * Holds the GUIDs of the host's command environments. InitializeTool turns SEPart and SESheetMetal
 * into text with ToString("B") and ToLower, and registers command 0 under that text. The host
 * example asks for the part environment's commands with that same text.
 */
using System;

namespace VALRETIA.SolidEdge.Basic
{
    /// <summary>The category IDs of the host's command environments, as the Solid Edge SDK defines them.</summary>
    public static class CategoryIDs
    {
        public static readonly Guid SEApplication = new Guid("{26618394-09D6-11d1-BA07-080036230602}");
        public static readonly Guid SEPart = new Guid("{26618396-09D6-11d1-BA07-080036230602}");
        /// <summary>
        /// The hex digits here are partly upper case, unlike the other literals. This does not
        /// matter: Guid parses the text without regard to case, and ToString("B") gives lower-case
        /// hex in braces.
        /// </summary>
        public static readonly Guid SESheetMetal = new Guid("{26618398-09D6-11D1-BA07-080036230602}");
        public static readonly Guid SEAssembly = new Guid("{26618395-09D6-11d1-BA07-080036230602}");
        public static readonly Guid SESynchPart = new Guid("{D9B0BB85-3A6C-4086-A0BB-88A1AAD57A58}");
        public static readonly Guid SESynchSheetMetal = new Guid("{9CBF2809-FF80-4dbc-98F2-B82DABF3530F}");
        public static readonly Guid SESketch = new Guid("{0DDABC90-125E-4cfe-9CB7-DC97FB74CCF4}");
        public static readonly Guid SESketch3D = new Guid("{07F05BA4-18CD-4B87-8E2F-49864E71B41F}");
        public static readonly Guid SEDraft = new Guid("{08244193-B78D-11D2-9216-00C04F79BE98}");
        public static readonly Guid SEDrawingViewEdit = new Guid("{8DBC3B5F-02D6-4241-BE96-B12EAF83FAE6}");
        public static readonly Guid SE2dModel = new Guid("{F6031120-7D99-48a7-95FC-EEE8038D7996}");
        public static readonly Guid EditBlockView = new Guid("{892A1CDA-12AE-4619-BB69-C5156C929832}");
    }
}
