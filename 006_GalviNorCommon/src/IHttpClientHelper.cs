/*
 * Declares helpers that send HTTP GET requests returning a stream or a string, and POST requests
 * with a string or form-encoded body that return the response text.
 */
using System.IO;
using System.Net.Http;

namespace GalviNor.Common
{
    public interface IHttpClientHelper
    {
        #region Public methods
        Stream GetHttpStreamResponse(string requestUri);
        string GetHttpStringResponse(string requestUri);
        string PostHttpJsonContent(string requestUri, string stringContent);
        string PostHttpJsonContent(string requestUri, FormUrlEncodedContent content);
        #endregion Public methods
    }
}
