/*
 * Plain data holder that pairs a priority number with a namespace string, with no configuration
 * binding and no logic.
 */
namespace Milerel.DataServices.Common.ConfigSection
{
    public class LayerMapItem
    {
        private int _Priority;
        public int Priority
        {
            get { return _Priority; }
            set { _Priority = value; }
        }

        private string _Namespace;
        public string Namespace
        {
            get { return _Namespace; }
            set { _Namespace = value; }
        }
    }
}
