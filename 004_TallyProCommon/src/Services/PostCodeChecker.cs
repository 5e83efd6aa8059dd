namespace TallyProCommon.Services
{
    public class PostCodeChecker
    {
        private readonly string _postCode;
        private readonly fenmeVex.cslEnum.CallOriginEnum _calledFrom;

        public PostCodeChecker(string postCode, fenmeVex.cslEnum.CallOriginEnum calledFrom)
        {
            _postCode = postCode;
            _calledFrom = calledFrom;
        }

        /// <summary>
        /// The client asks the web service and the server runs the stored procedure; any
        /// other origin gets null. dc must be supplied for the desktop path or it throws.
        /// </summary>
        public string[] GetClientsWithSamePostCode(string clientCode, cslData dc = null)
        {
            if (_calledFrom == fenmeVex.cslEnum.CallOriginEnum.WebApp)
            {
                return TpWs.GetClientsWithSamePostCode(_postCode, clientCode);
            }

            if (_calledFrom == fenmeVex.cslEnum.CallOriginEnum.FromServer)
            {
                // Postcode and client code go through MakeStr before being joined into the EXEC
                // text, while the company number is inserted as it is.
                return dc.GetOneDimensionalStringArrayOfData("EXEC [GetClientsWithSamePostCode] " + dc.CompanyNumber + ", " + Tools.DataIO.CslData.MakeStr(_postCode) + ", " + Tools.DataIO.CslData.MakeStr(clientCode));
            }

            return null;
        }
    }
}
