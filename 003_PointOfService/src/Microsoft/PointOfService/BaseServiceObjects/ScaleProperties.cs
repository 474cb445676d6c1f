/*
 * Holds the property values a simulated scale service object reports: capability flags, display
 * limits, maximum weight, prices, live and tare weight, status-notify mode and weight unit. The
 * constructor fills the capability and weight values and stores the ScaleBase it is given;
 * SetDefaults restores a similar baseline and also clears async mode, tare and unit price.
 * Capabilities, limits and weights are read-only to callers, so only this class's code can change
 * them. AsyncMode, StatusNotify, TareWeight and UnitPrice have public setters and are stored
 * without any checks.
 */
using Microsoft.PointOfService;
using Microsoft.PointOfService.BaseServiceObjects;

namespace Microsoft.PointOfService.BaseServiceObjects
{
    public class ScaleProperties
    {
        #region Campos
        private bool capabilityDisplay;
        private bool capabilityDisplayText;
        private bool capabilityPriceCalculating;
        private bool capabilityStatusUpdate;
        private bool capabilityTareWeight;
        private bool capabilityZeroScale;
        private bool asyncMode;
        private int maxDisplayTextChars;
        private decimal maximumWeight;
        private decimal salesPrice;
        private decimal scaleLiveWeight;
        private StatusNotify statusNotify;
        private decimal tareWeight;
        private decimal unitPrice;
        /// <summary>
        /// Starts as kilograms and has no setter, so every instance reports kilograms.
        /// </summary>
        WeightUnit weightUnit = WeightUnit.Kilogram;
        /// <summary>
        /// Reference to the owning service object, assigned once in the constructor.
        /// </summary>
        private ScaleBase SO;
        #endregion

        #region Métodos propiedad get set
        public bool CapDisplay
        {
            get { return capabilityDisplay; }
        }

        public bool CapDisplayText
        {
            get { return capabilityDisplayText; }
        }

        public bool CapPriceCalculating
        {
            get { return capabilityPriceCalculating; }
        }

        public bool CapStatusUpdate
        {
            get { return capabilityStatusUpdate; }
        }

        public bool CapTareWeight
        {
            get { return capabilityTareWeight; }
        }

        public bool CapZeroScale
        {
            get { return capabilityZeroScale; }
        }

        public bool AsyncMode
        {
            get { return asyncMode; }
            set { asyncMode = value; }
        }

        public int MaxDisplayTextChars
        {
            get { return maxDisplayTextChars; }
        }

        public decimal MaximumWeight
        {
            get { return maximumWeight; }
        }

        public decimal SalesPrice
        {
            get { return salesPrice; }
        }

        public decimal ScaleLiveWeight
        {
            get { return scaleLiveWeight; }
        }

        public StatusNotify StatusNotify
        {
            get { return statusNotify;  }
            set { statusNotify = value; }
        }

        public decimal TareWeight
        {
            get { return tareWeight; }
            set { tareWeight = value; }
        }

        public decimal UnitPrice
        {
            get { return unitPrice; }
            set { unitPrice = value; }
        }

        public WeightUnit WeightUnit
        {
            get { return weightUnit; }
        }


        #endregion

        /// <summary>
        /// Sets the capability flags and the 15000 maximum weight, a sales price of 35 and a live
        /// weight of zero. AsyncMode, tare weight and unit price keep their field defaults (false
        /// and 0).
        /// </summary>
        public ScaleProperties(ScaleBase SO)
        {
            this.capabilityDisplay = true;
            this.capabilityDisplayText = false;
            this.capabilityPriceCalculating = true;
            this.capabilityStatusUpdate = false;
            this.capabilityTareWeight = true;
            this.capabilityZeroScale = true;
            this.maxDisplayTextChars = 0;
            this.maximumWeight = new decimal(15000.0);
            this.salesPrice = new decimal(35.0);
            this.scaleLiveWeight = new decimal(0.0);
            this.SO = SO;
        }

        #region Metodos privados
        private void EnsureDeviceIsOpen(string prop)
        {
        }

        /// <summary>
        /// Unlike the constructor, this sets the sales price to 0 rather than 35, clears async
        /// mode, tare and unit price, and leaves capabilityStatusUpdate as it is.
        /// </summary>
        private void SetDefaults()
        {
            this.asyncMode = false;
            this.capabilityDisplay = true;
            this.capabilityDisplayText = false;
            this.capabilityPriceCalculating = true;
            this.capabilityTareWeight = true;
            this.capabilityZeroScale = true;
            this.maxDisplayTextChars = 0;
            this.maximumWeight = new decimal(15000.0);
            this.salesPrice = new decimal(0.0);
            this.scaleLiveWeight = new decimal(0.0);
            this.tareWeight = new decimal(0.0);
            this.unitPrice = new decimal(0.0);
        }
        #endregion
    }
}
