/*
 * Keeps a product's education settings consistent by tying the passing grade's read-only and
 * required state to the transcript link method and the program. SetDefaults, OnFillComplete and
 * Validate each recompute these flags at their stage. CanDelete also clears the related
 * EducationCEs records.
 */
using System;
using System.Runtime.Serialization;
using System.Data;
using TIMSS.API.Core;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Common;
using Milerel.API.Generated;
using BO = Milerel.API.Generated;

namespace Milerel.API.Base.ProductInfo
{
	[Serializable()]
	public class ProductEducation : Milerel.API.Generated.ProductInfo.ProductEducation
	{
        private string _ProductDescription = "";
        private bool _IsProductDescriptionFilled = false;
        private string _MeetingProductLocationCity = "";
        private bool _IsMeetingProductLocationCityFilled = false;

        public ProductEducation(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

        public ProductEducation() : base()
		{

        }
        public ProductEducation(BusinessObjectCollection Container) : base (Container)
        {
        }
        public ProductEducation(BusinessObjectCollection Container, DataRow Row) : base (Container, Row)
        {
        }
        public ProductEducation(Schema Schema) : base(Schema)
        {
        }


        public override void SetDefaults()
        {
            base.SetDefaults();
            
            // The grade is locked only when it is empty and the link method is PURCHASE.
            set_ReadOnly("PassingGradeCode", (PassingGradeCode.Length == 0) 
									&& Utilities.StringsEqual(TranscriptLinkMethodCode, "PURCHASE"));
        }

        public override void OnFillComplete()
        {
            base.OnFillComplete();
            // A grade is required only under PASSING_GRADE. The link method is read-only without a
            // program and required once a program id is set.
            set_Required("PassingGradeCode", Utilities.StringsEqual(TranscriptLinkMethodCode, "PASSING_GRADE"));
            set_ReadOnly("TranscriptLinkMethodCode", (ProgramId.Length == 0));
            set_Required("TranscriptLinkMethodCode", (ProgramId.Length > 0));
        }

        public override void Validate()
        {
            System.Text.StringBuilder sbReason = new System.Text.StringBuilder();
            // A grade set under PURCHASE leaves the grade's required flag unchanged in this pass.
            // Otherwise the flag is refreshed from the link method.
            if (PassingGradeCode.Length > 0 && Utilities.StringsEqual(TranscriptLinkMethodCode, "PURCHASE"))
            {
                sbReason = sbReason.Append("Cannot be set to 'PURCHASE', if PassingGradeCode is not null.");
                sbReason = sbReason.Append(System.Environment.NewLine);
            }

            if (sbReason.ToString().Length == 0)
            {
                set_Required("PassingGradeCode", Utilities.StringsEqual(TranscriptLinkMethodCode, "PASSING_GRADE"));
            }
			
			base.Validate();
        }        

        public override bool CanDelete
        {
            get
            {
                // Reading this property expands EducationCEs and removes every entry when any
                // exist, then always reports true.
                if (this.EducationCEs.Expand().Count > 0)
                {
                    EducationCEs.RemoveAll();                    
                }
                return true;
            }
        }

		#region private functions
		        
        private bool IsPassingGradeCodeValid()
        {            
            // False only when there is no program, a grade is set and the link method is PURCHASE.
            return !(ProgramId.Length == 0 && PassingGradeCode.Length > 0) 
                    || !Utilities.StringsEqual(TranscriptLinkMethodCode, "PURCHASE");
        }

		#endregion private functions
	}	
}
