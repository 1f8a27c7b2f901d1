/*
 * Extends SEDimTolInfo with the dimension's status and type, a feature classification taken from
 * its system name, Enabled and Selected flags, and a CAMDimAction that starts with no calculation
 * and a value of 0. DimDictionary creates one per dimension and keys it by SystemName, which the
 * base constructor must already provide when the feature lookup runs here.
 */
using System;
using System.Text.RegularExpressions;
using VALRETIA.SolidEdge.Basic;

namespace SyvoVel
{
    internal class SEComputedDimTolInfo : SEDimTolInfo
    {
        internal SEComputedDimTolInfo(SolidEdgeFrameworkSupport_VALRETIA.Dimension SEDim, bool DoGetDisplayValue) : base(SEDim , DoGetDisplayValue)
        {
          // With a null dimension only the base constructor runs; status and type keep their
          // defaults, FeatureDim stays NoFeature and DimAction stays null.
          if (SEDim != null)
          {
            _DimStatus = SEDim.StatusOfDimension;
            _DimType = SEDim.DimensionType;
            FeatureDim = GetFeatureFromSystemName(SystemName);
            _CAMDimAction = new CAMDimAction();
            _CAMDimAction.DimName = SystemName;
            _CAMDimAction.CalculateMethod = UserModelOptions.TypeOfCalculation.none;
            _CAMDimAction.CalculatedValue = 0;
          }
          
        }

        private SolidEdgeFrameworkSupport_VALRETIA.DimStatusConstants _DimStatus;
        internal SolidEdgeFrameworkSupport_VALRETIA.DimStatusConstants DimStatus
        {
          get { return _DimStatus; }
        }

        private SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants _DimType;
        internal SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants DimType
        {
          get { return _DimType; }
        }

        internal enum DimFeature
        {
          NoFeature = 0,
          FeatureOK = 1,
          FeatureSkip = 2,
        };

        internal SEComputedDimTolInfo.DimFeature FeatureDim { get; set; }

        internal bool Enabled { get; set; }
        internal bool Selected { get; set; }

        CAMDimAction _CAMDimAction;
        internal CAMDimAction DimAction
        {
          get { return _CAMDimAction; }
    }

        /// <summary>
        /// Produces "Name (type,E,S) = value (upper,lower)", with an underscore in place of E or S
        /// when Enabled or Selected is false.
        /// </summary>
        public override string ToString()
        {
          return string.Format("{0} ({4},{5},{6}) = {1} ({2},{3})", base.Name, DimValueString, UpperTolString, LowerTolString, DimType,
            Enabled ? "E" : "_",
            Selected ? "S" : "_");
        }
       
        /// <summary>
        /// Splits the system name on underscores and classifies by its first part, ignoring case:
        /// e.g. "Hole_3" gives FeatureOK, "Revolved_1" gives FeatureSkip, and a name with no
        /// underscore gives NoFeature.
        /// </summary>
        private DimFeature GetFeatureFromSystemName (string DimSystemName)
        {
          string [] T;

          T = System.Text.RegularExpressions.Regex.Split(DimSystemName, @"_");
          if (T.Length > 1)
          {
            switch (T[0].ToLower())
            {
              case "extrudedprotrusion":
              case "extrudedcutout":
              case "round":
              case "chamfer":
              case "thinwall":
              case "thicken":
              case "rib":
              case "webnetwork":
              case "lip":
              case "mountingboss":
              case "face":
              case "hole":
                return DimFeature.FeatureOK;
              default:
                return DimFeature.FeatureSkip;
            }
          }
          else
          {
            return DimFeature.NoFeature;
          }
        }
    }
}
