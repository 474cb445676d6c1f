using System.Windows.Forms;
using Microsoft.PointOfService;
using Microsoft.PointOfService.BasicServiceObjects;

namespace Microsoft.PointOfService.BaseServiceObjects
{
    /// <summary>
	///     The base device class from which all scale devices derive. 
    ///		This abstract class is not directly instantiable. Device Services 
    ///		(for physical devices) and Vendor Device Libraries (for simulators) 
    ///		would derive from this class and implement the abstract methods.
    /// </summary>
	/// <seealso cref="Microsoft.PointOfService.BasicServiceObjects.ScaleBasic"/>
	/// <seealso cref="Microsoft.PointOfService.Scale"/>
	public abstract class ScaleBase : ScaleBasic
	{

		// ################################# external device interface ############

		/// <summary>
		///     Displays text on the scale's display. 
		///     The base implementation does nothing.
		/// </summary>
		/// <param name="data">
		///     Text to display.
		/// </param>
		public override void DisplayText(string data)
		{
		
		}


		/// <summary>
		///     Opens the device. The base implementation does nothing.
		/// </summary>
		public override void Open()
		{
	
		}


		/// <summary>
		///     Reads weight from the scale. The base implementation always returns zero.
		/// </summary>
		/// <param name="timeout">
		///     Maximum time, in milliseconds, to wait for a weight reading.
		/// </param>
		/// <returns>
		///     Weight reading.
		/// </returns>
		public override decimal ReadWeight(int timeout)
		{
			// The timeout is ignored and the result is always 0. Derived classes must override
			// this to return real weights.
			decimal _value = 0;
			return _value;
		}


		/// <summary>
		///     Sets the scale zero point. The base implementation does nothing.
		/// </summary>
		public override void ZeroScale()
		{
		
		}



		// ################################# properties ###########################


		/// <summary>
		///     Property, which returns whether display is present.
		/// </summary>
		public override bool CapDisplay  
		{
			get
			{
				// Capability and configuration getters pass false for both VerifyState flags, the
				// weakest check.
				VerifyState(false, false);
				return Properties.CapDisplay;
			}
		}

		/// <summary>
		///     Property, which returns state of device's capability to display text on its attached display.
		/// </summary>
		public override bool CapDisplayText  
		{
			get
			{
				VerifyState(false, false);
				return Properties.CapDisplayText;
			}
		}

		/// <summary>
		///     Property, which returns if the scale can calculate the item sales price from the
		///     unit price and the weight.
		/// </summary>
		public override bool CapPriceCalculating  
		{
			get
			{
				VerifyState(false, false);
				return Properties.CapPriceCalculating;
			}
		}

		/// <summary>
		///     True if the device can give notice to the application whenever the device
		///     changes status.
		/// </summary>
		public override bool CapStatusUpdate  
		{
			get
			{
				VerifyState(false, false);
				return Properties.CapStatusUpdate;
			}
		}

		/// <summary>
		///     Property, which indicates whether scale can store a tare.
		/// </summary>
		public override bool CapTareWeight  
		{
			get
			{
				VerifyState(false, false);
				return Properties.CapTareWeight;
			}
		}

		/// <summary>
		///     Property, which indicates whether scale supports zeroing its weight.
		/// </summary>
		public override bool CapZeroScale  
		{
			get
			{
				VerifyState(false, false);
				return Properties.CapZeroScale;
			}
		}

		/// <summary>
		///     Holds whether the scale is in asynchronous mode or not.
		/// </summary>
		public override bool AsyncMode 
		{
			get
			{
				VerifyState(false, false);
				return Properties.AsyncMode;
			}
			set
			{
				VerifyState(false, false);
				// The setter runs the same check as the getter before writing through Properties.
				Properties.AsyncMode = value;
			}
		}

		/// <summary>
		///     Property, which shows the maximum number of allowed characters to display on device's display.
		///     If scale does not support text displaying via DisplayText, this property returns 0.
		/// </summary>
		public override int MaxDisplayTextChars  
		{
			get
			{
				VerifyState(false, false);
				return Properties.MaxDisplayTextChars;
			}
		}

		/// <summary>
		///     Property, which shows the maximum weight the scale can weigh
		///     in <see cref="WeightUnit"/>.
		/// </summary>
		public override decimal MaximumWeight  
		{
			get
			{
				VerifyState(false, false);
				return Properties.MaximumWeight;
			}
		}

		/// <summary>
		///     Property, which shows the sales price per unit of weight (e.g., dollars per pound).
		/// </summary>
		public override decimal SalesPrice  
		{
			get
			{
				// Sales price, tare and unit price pass true for both VerifyState flags, a
				// stricter check than the capability getters.
				VerifyState(true, true);
				return Properties.SalesPrice;
			}
		}

		/// <summary>
		///     Property, which returns live weight from the scale.
		/// </summary>
        public override decimal ScaleLiveWeight  
		{
			get
			{
				VerifyState(false, false);
				return Properties.ScaleLiveWeight;
			}
		}

		/// <summary>
		///     Property, which indicates if the Service will be notified when the status of the
		///     physical device changes and whether state transitions between the Device Enabled
		///     and Device Disabled state are automatically processed.
		/// </summary>
		public override StatusNotify StatusNotify
		{
			get
			{
				VerifyState(false, false);
				return base.StatusNotify;
			}
			set
			{
				// The setter makes no VerifyState call here, unlike the getter. Any check is left
				// to the base implementation.
				base.StatusNotify = value;
			}
		}

		/// <summary>
		///     Property, which indicates the stored tare weight.
		/// </summary>
		public override decimal TareWeight 
		{
			get
			{
				VerifyState(true, true);
				return Properties.TareWeight;
			}
			set
			{
				VerifyState(true, true);
				// The write goes through a newly built ScaleProperties wrapper around this device.
				// Nothing is stored in this class.
				Properties.TareWeight = value;
			}
		}

		/// <summary>
		///     Property, which shows sales price per <see cref="WeightUnit"/>.
		/// </summary>
		public override decimal UnitPrice  
		{
			get
			{
				VerifyState(true, true);
				return Properties.UnitPrice;
			}
			set
			{
				VerifyState(true, true);
				Properties.UnitPrice = value;
			}
		}

		/// <summary>
		///     Property, which shows the unit in which the scale is reporting.
		/// </summary>
		public override WeightUnit WeightUnit 
		{
			get
			{
				VerifyState(false, false);
				return Properties.WeightUnit;
			}
		}

		/// <summary>
		///     Provides easy access to read and write to protected device properties.
		/// </summary>
		protected ScaleProperties Properties
		{
			get
			{
				// A new ScaleProperties around this device is built on every access. No instance
				// is cached, so no state is kept between calls here.
				ScaleProperties properties = 
					new ScaleProperties(this);

				return properties;
			}
		}


		// #########################################################################

		internal class Window
		{
			public Window()
			{
			}
		}
	}
}
