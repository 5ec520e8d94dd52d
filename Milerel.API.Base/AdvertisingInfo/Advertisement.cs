namespace Milerel.API.Base.AdvertisingInfo
{
    using System;
    using System.Data;
    using System.Runtime.Serialization;
    using System.Runtime.Serialization.Formatters.Binary;

    using TIMSS;
    using TIMSS.Common;
    using TIMSS.Interfaces;
    using TIMSS.Enumerations;

    using Milerel.API.Core;
    using Milerel.API.Generated.AdvertisingInfo;


    #region Business Object

    /// <summary>
    /// This class defines the Custom Business Object Methods for <c>Milerel.AdvertisingInfo.Advertisement</c>
    /// Use this file to define any code that is specific to your custom implementation.
    /// It is recommended that you do not add any custom code to the MyGeneration code area of this file.
    /// It is recommended that you do not change the name of this class.
    /// </summary>
    [Serializable()]
    public class Advertisement : Milerel.API.Generated.AdvertisingInfo.Advertisement
    {
        #region Constructors
        public Advertisement(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        /// <summary>
        /// Advertisement
        /// </summary>
        public Advertisement()
            : base()
        {
        }

        /// <summary>
        /// Advertisement
        /// </summary>
        /// <param name="Container">Owning collection</param>
        public Advertisement(BusinessObjectCollection Container)
            : base(Container)
        {
        }

        /// <summary>
        /// Advertisement
        /// </summary>
        /// <param name="Container">Owning collection</param>
        /// <param name="Row">Data row</param>
        public Advertisement(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }

        /// <summary>
        /// Advertisement
        /// </summary>
        /// <param name="Schema">Schema</param>
        public Advertisement(Schema Schema)
            : base(Schema)
        {
        }
        #endregion

        #region Properties

        #endregion

        #region Methods

        #region Business Methods
        /// <summary>
        /// Sets the default values of the object properties
        /// </summary>
        public override void SetDefaults()
        {
            base.SetDefaults();
            SetAdvertisementTypeCodeReadOnlyFields(this.AdvertisementTypeCode);
        }

        /// <summary>
        /// Method that is called after FillComplete
        /// </summary>
        public override void OnFillComplete()
        {
            base.OnFillComplete();
            SetAdvertisementTypeCodeReadOnlyFields(this.AdvertisementTypeCode);
            // ActiveFlag stays read-only until a material disposal date has been recorded.
            this.set_ReadOnly("ActiveFlag", this.MaterialDisposalDate == DateTime.MinValue);
        }

        /// <summary>
        /// Sets the read-only state of the fields that depend on the advertisement type
        /// </summary>
        /// <param name="strAdvertisementTypeCode">The advertisement type code</param>
        public virtual void SetAdvertisementTypeCodeReadOnlyFields(string strAdvertisementTypeCode)
        {
            // PRINT_DISPLAY unlocks the material, camera-ready, image size, bleed and URL fields,
            // and PRINT_CLASSIFIED unlocks the unit and box/voicemail fields. INTERNET unlocks
            // only the web media fields. Any other code, or null, locks all of them except that
            // the PC/Mac and dimension fields also open for INTERNET.
            this.set_ReadOnly("MaterialTypeCode", !(strAdvertisementTypeCode == "PRINT_DISPLAY"));
            this.set_ReadOnly("PcMacCode", !Utilities.StringInArr(strAdvertisementTypeCode, new string[] { "PRINT_DISPLAY", "INTERNET" }));
            this.set_ReadOnly("CameraReadyFlag", !(strAdvertisementTypeCode=="PRINT_DISPLAY"));
            this.set_ReadOnly("ImageSize", !(strAdvertisementTypeCode == "PRINT_DISPLAY"));
            this.set_ReadOnly("DimensionsDescription", !Utilities.StringInArr(strAdvertisementTypeCode, new string[] { "PRINT_DISPLAY", "INTERNET" }));
            this.set_ReadOnly("BleedInstructions", !(strAdvertisementTypeCode == "PRINT_DISPLAY"));
            this.set_ReadOnly("AdvertisingUrl", !(strAdvertisementTypeCode == "PRINT_DISPLAY"));
            this.set_ReadOnly("UnitCode", !(strAdvertisementTypeCode == "PRINT_CLASSIFIED"));
            this.set_ReadOnly("UnitQuantity", !(strAdvertisementTypeCode == "PRINT_CLASSIFIED"));
            this.set_ReadOnly("RequiresBlindBoxFlag", !(strAdvertisementTypeCode == "PRINT_CLASSIFIED"));
            this.set_ReadOnly("RequiresVoiceMailFlag", !(strAdvertisementTypeCode == "PRINT_CLASSIFIED"));
            this.set_ReadOnly("WebRichMediaDescription", !(strAdvertisementTypeCode == "INTERNET"));
            this.set_ReadOnly("WebAnimationCycles", !(strAdvertisementTypeCode == "INTERNET"));
            // The first and last used dates are always read-only.
            this.set_ReadOnly("FirstUsedDate", true);
            this.set_ReadOnly("LastUsedDate", true);
        }
        #endregion
        #endregion
    }
    #endregion
}
