/*
 * Holds the display state of one control in a generic lookup form, on top of BaseViewModel's
 * identity and user context; a new instance is visible and enabled, IsReadOnly starts false, and
 * Name, Id and ControlType start null.
 */
using System;
using System.Web;
using System.Web.Mvc;
using Milerel.Web.Common.XMLBasedGenericLookUps;


namespace Milerel.Web.Common.Models
{
    [Serializable]
    public class GenericLookUpBaseControlInfoViewModel : BaseViewModel
    {
        public GenericLookUpBaseControlInfoViewModel() {
            this.IsVisible = true;
            this.IsEnable = true;
        }

        public bool IsVisible
        {
            get;
            set;
        }
        public bool IsEnable
        {
            get;
            set;
        }
        public bool IsReadOnly
        {
            get;
            set;
        }
        public string Name
        {
            get;
            set;
        }
        public string Id
        {
            get;
            set;
        }

        public virtual string ControlType
        {
            get;
            set;
        }
    }
 }
