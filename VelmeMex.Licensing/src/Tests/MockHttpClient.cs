/*
 * Builds an HttpClient whose strict mocked handler answers every SendAsync with the next object
 * from a fixed list, serialized to JSON in a 200 OK response. The client instance holds the list
 * and a counter. The handler setup calls back into GetNextResponse on each request, so responses
 * are consumed one per call, in order, and running out throws.
 */
namespace VelmeMex.Licensing.Tests
{
    using Moq;
    using Moq.Protected;
    using Newtonsoft.Json;
    using System.Collections.Generic;
    using System.Net;
    using System.Net.Http;
    using System.Threading;
    using System.Threading.Tasks;

    internal class MockHttpClient : HttpClient
    {
        private object[] responseContents;
        /// <summary>
        /// Index of the next response to hand out; it only ever increases.
        /// </summary>
        private int responseCounter = 0;

        internal void SetResponses(params object[] responseContents)
            => this.responseContents = responseContents;

        public bool HasMoreResponses
            => responseCounter < (responseContents.Length - 1);

        public HttpResponseMessage GetNextResponse()
        {
            // The post-increment returns the current entry and then advances; past the end this
            // throws IndexOutOfRangeException.
            var responseContent = responseContents[responseCounter++];

            var response = new HttpResponseMessage
            {
                StatusCode = HttpStatusCode.OK,
                Content = new StringContent((responseContent == null) ? null :
                    JsonConvert.SerializeObject(responseContent)),
            };
            return response;
        }

        public MockHttpClient(HttpMessageHandler handler) : base(handler) { }

        /// <summary>
        /// Example: repeat 2 builds a two-entry array holding the same object twice, allowing two
        /// requests.
        /// </summary>
        internal static MockHttpClient FromRepeatedResponse(int repeat, object responseContent)
        {
            var responses = new List<object>();
            for (int i = 1; i <= repeat; i++)
                responses.Add(responseContent);
            return FromResponses(responses.ToArray());
        }

        internal static MockHttpClient NoResponse()
            => FromResponses();

        internal static MockHttpClient FromResponses(params object[] responseContents)
        {
            // Strict behavior makes any handler call other than the SendAsync setup below throw.
            var handlerFuncMock = new Moq.Mock<HttpMessageHandler>(Moq.MockBehavior.Strict);

            // The client wraps the mock's object before the setup is added; Moq applies setups
            // when the call arrives, so the order still works.
            var httpClientMock = new MockHttpClient(handlerFuncMock.Object);
            httpClientMock.SetResponses(responseContents);

            // Passing the method group rather than its result makes Moq run GetNextResponse on
            // each send, so every request gets a fresh message from the next slot.
            handlerFuncMock.Protected()
                // Setup the PROTECTED method to mock
                .Setup<Task<HttpResponseMessage>>("SendAsync",
                    Moq.Protected.ItExpr.IsAny<HttpRequestMessage>(),
                    Moq.Protected.ItExpr.IsAny<CancellationToken>())
                // prepare the expected response of the mocked http call
                .ReturnsAsync(httpClientMock.GetNextResponse)
                .Verifiable();

            return httpClientMock;
        }
    }
}
