/*
 * Holds one order result: the order, its information document and its lens names kept together in
 * a b2bOpticWrapper, plus an HTML string. The properties read and write straight through to these
 * values.
 */
using DRAVOVIA.Logon.Data;

namespace DRAVOVIA.Assistant
{
    public class DataLogon : Status
    {

        /// <summary>
        /// The wrapper is created when the field is initialized, so the forwarding properties work
        /// even after the parameterless constructor.
        /// </summary>
        private b2bOpticWrapper objb2bOpticWrapper = new b2bOpticWrapper();

        private string strHtml = string.Empty;

        public DataLogon()
        {

        }

        public DataLogon(b2bOptic objB2bOptic, b2bOpticInfo objB2bOpticInfo, LensNames[] objLensNames, string strHtml)
        {

            objb2bOpticWrapper.b2bOptic = objB2bOptic;
            objb2bOpticWrapper.b2bOpticInfo = objB2bOpticInfo;
            objb2bOpticWrapper.b2bOpticLensDescription = objLensNames;
            this.strHtml = strHtml;


        }

        public b2bOptic B2bOptic
        {
            get { return objb2bOpticWrapper.b2bOptic; }
            set { objb2bOpticWrapper.b2bOptic = value; }
        }

        public b2bOpticInfo B2bOpticInfo
        {
            get { return objb2bOpticWrapper.b2bOpticInfo; }
            set { objb2bOpticWrapper.b2bOpticInfo = value; }
        }

        public LensNames[] B2bOpticLensDescription
        {
            get { return objb2bOpticWrapper.b2bOpticLensDescription; }
            set { objb2bOpticWrapper.b2bOpticLensDescription = value; }
        }

        public string Html
        {
            get { return strHtml; }
            set { strHtml = value; }
        }

    }
}
