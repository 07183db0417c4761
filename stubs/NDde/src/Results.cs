// Stands in for NDde's result types (Windows DDE, NDde.Server) that 007's MtDdeServer returns from
// its request, execute and poke handlers.
namespace NDde.Server
{
    public sealed class RequestResult
    {
        public static readonly RequestResult NotProcessed = new RequestResult(null);

        private readonly byte[] m_Data;

        public RequestResult(byte[] data)
        {
            m_Data = data;
        }

        /// <summary>The data the request is answered with; null when it was not processed.</summary>
        internal byte[] Data
        {
            get { return m_Data; }
        }
    }

    public sealed class ExecuteResult
    {
        public static readonly ExecuteResult Processed = new ExecuteResult();

        private ExecuteResult()
        {
        }
    }

    public sealed class PokeResult
    {
        public static readonly PokeResult Processed = new PokeResult();

        private PokeResult()
        {
        }
    }
}
