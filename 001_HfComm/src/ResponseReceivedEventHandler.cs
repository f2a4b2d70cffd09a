using System;
using System.Linq;
using HfModel;

namespace HfComm
{
    /// <summary>
    /// Delegate to handle responses from the server.
    /// </summary>
    /// <param name="response"></param>
    public delegate void ResponseReceivedEventHandler(HfRequest response);
}
