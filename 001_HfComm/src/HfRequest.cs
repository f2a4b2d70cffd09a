namespace HfModel
{
    /// <summary>
    /// One command sent to the server and, for a query, its reply.
    /// Requests are matched by reference on the response queue.
    /// </summary>
    public class HfRequest
    {
        public string Command { get; private set; }
        public bool ResponseExpected { get; private set; }
        public long ResponseId { get; private set; }
        public int TimeoutInMs { get; private set; }
        public string Response { get; set; }

        public HfRequest(string command, bool responseExpected, long responseId, int timeoutInMs)
        {
            this.Command = command;
            this.ResponseExpected = responseExpected;
            this.ResponseId = responseId;
            this.TimeoutInMs = timeoutInMs;
            this.Response = "";
        }
    }
}
