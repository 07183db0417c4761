using System;
using System.Collections.Generic;
using Common.Types;
using System.Threading;

namespace Common.Network
{
    public class HistoryRedirectEventArgs : EventArgs
    {
        public HistoryDataRequest HistDataRequest;
        public Subscriber Subscriber;

        public HistoryRedirectEventArgs(HistoryDataRequest histDataRequest, Subscriber subscriber)
        {
            HistDataRequest = histDataRequest;
            Subscriber = subscriber;
        }
    }
    
    //******************************************************************************
    //******************************************************************************
    //  Handles a historical data request received from a client.
    //  The bars are sent back to the client from the local tick data (DS server)
    //  or from the DAW server history; when the local tick data does not cover the
    //  requested range, the request is redirected to a DS server that holds the data.
    public class HistoricalRequestHandler
    {
        // the client requesting history
        private readonly Subscriber m_subscriber;
        private readonly HistoryDataRequest m_historicalDataRequest;
        private readonly BarDataClient m_DAWClient;       

        // for DS server use only
        private readonly JalvaDor.TickDataFile m_TickDataFile;
        
        // static for DAWServer only
        private static IDAWServerHistory m_dawServerHistory;

        public static IDAWServerHistory DAWServerHistory
        {
            set { m_dawServerHistory = value;}
            get { return m_dawServerHistory; }
        }

        public HistoricalRequestHandler(Subscriber subscriber, HistoryDataRequest histDataRequest, BarDataClient DAWClient, JalvaDor.TickDataFile tickDataFile)
        {
            m_subscriber = subscriber;
            m_historicalDataRequest = histDataRequest;
            m_DAWClient = DAWClient;
            m_TickDataFile = tickDataFile;
        }

        public void Start(bool bFromDSServer)
        {
            // don't want to use the ThreadPool because on the DAW server it's used less
            if (bFromDSServer)
            {
                Thread threadHandling = new Thread(new ParameterizedThreadStart(ThreadFuncDSServer));
                threadHandling.Start(this);
            }
            else
            {
                Thread threadHandling = new Thread(new ParameterizedThreadStart(ThreadFuncDAWServer));
                threadHandling.Start(this);
            }
        }
        static private void ThreadFuncDAWServer(Object o)
        {
            HistoricalRequestHandler pThis = (HistoricalRequestHandler)o;

            HistoryDataRequest hInfo = pThis.m_historicalDataRequest;
            List<JalvaDor.TickDataFile.BarData> bars = null;

            if (m_dawServerHistory != null)
            {
                try
                {
                    bars = m_dawServerHistory.GetHistory(hInfo);
                }
                catch { }
            }

            if (bars == null || bars.Count == 0)
            {
                // send none
                SendParams sendP = new SendParams();
                OHLCV ohlcv = new OHLCV(hInfo.Symbol, DateTime.Now, 0, 0, 0, 0, 0);
                ohlcv.RequestID = hInfo.RequestID;
                ohlcv.RecordIndex = 0;
                ohlcv.RecordCount = 0;
                ohlcv.Periodicity = hInfo.Periodicity;
                ohlcv.BarSize = hInfo.BarSize;
                sendP.m_Buffer = ohlcv.Serialize();
                sendP.m_InDataSize= sendP.m_Buffer.Length;
                sendP.m_InOffset = 0;
                sendP.m_Object = null;
                sendP.m_Subscriber = pThis.m_subscriber;
                sendP.m_CallbackProc = delegate(object obj) { };
                NetworkLibrary.AsyncSendData(sendP);
                return;
            }
            int idx = 0;
            foreach (JalvaDor.TickDataFile.BarData bar in bars)
            {
                // send each sample away right away
                SendParams sendP = new SendParams();
                OHLCV ohlcv =  new OHLCV(hInfo.Symbol, bar.TimeStamp, bar.Open, bar.High, bar.Low, bar.Close, bar.Volume);
                ohlcv.RequestID = hInfo.RequestID;
                ohlcv.RecordIndex = idx++;
                ohlcv.RecordCount = bars.Count;
                ohlcv.Periodicity = hInfo.Periodicity;
                ohlcv.BarSize = hInfo.BarSize;
                sendP.m_Buffer = ohlcv.Serialize();
                sendP.m_InDataSize = sendP.m_Buffer.Length;
                sendP.m_InOffset = 0;
                sendP.m_Object = null;
                sendP.m_Subscriber = pThis.m_subscriber;
                sendP.m_CallbackProc = delegate(object obj) { };
                NetworkLibrary.AsyncSendData(sendP);

            }
        }

        static private void ThreadFuncDSServer(Object o)
        {
            HistoricalRequestHandler pThis = (HistoricalRequestHandler)o;

            HistoryDataRequest hInfo = pThis.m_historicalDataRequest;
            JalvaDor.TickDataFile tickdata = pThis.m_TickDataFile;
            //choose the min/max base on bar labelling
            DateTime minTime = tickdata[0];
            DateTime maxTime = tickdata[tickdata.IndexCount - 1];
            
            // if the historydata does not have the time range the client requested
            if ( hInfo.StartTime < minTime 
                || hInfo.StartTime > maxTime
                || hInfo.EndTime < minTime
                || hInfo.EndTime > maxTime)
            {
                // get the DAw client to send the specific request to a DSServer that will have the data
                pThis.m_DAWClient.FireHistoryRedirect(hInfo, pThis.m_subscriber);

                // set the ID of the dsserver that handle the request (i.e. send me the data)
                hInfo.DSServerID = pThis.m_DAWClient.ClientID;

                // the client sends the request to a DS server - And we don't expect to receive a response on this connection
                pThis.m_DAWClient.RequestHistoricalData(hInfo);
                pThis.m_DAWClient.ProcessSubscriptions();
                return;
            }
            List<JalvaDor.TickDataFile.BarData> bars = tickdata.CompressTicks(hInfo.StartTime, hInfo.EndTime, 
                                                                hInfo.Periodicity, hInfo.BarSize);
            if(bars == null || bars.Count == 0)
            {
                // send none
                SendParams sendP = new SendParams();
                OHLCV ohlcv = new OHLCV(hInfo.Symbol, DateTime.Now, 0,0,0,0,0);
                ohlcv.RequestID = hInfo.RequestID;
                
                
                ohlcv.RecordIndex = 0;
                ohlcv.RecordCount = 0;
                ohlcv.Periodicity = hInfo.Periodicity;
                ohlcv.BarSize = hInfo.BarSize;
                            
                sendP.m_Buffer = ohlcv.Serialize();
                sendP.m_InDataSize = sendP.m_Buffer.Length;
                sendP.m_InOffset = 0;
                sendP.m_Object = null;
                sendP.m_Subscriber = pThis.m_subscriber;
                sendP.m_CallbackProc = delegate(object obj) { };
                NetworkLibrary.AsyncSendData(sendP);
                return;
            }
            int idx = 0;
            foreach(JalvaDor.TickDataFile.BarData bar in bars)
            {
                // send each sample away right away
                SendParams sendP = new SendParams();
                OHLCV ohlcv =  new OHLCV(hInfo.Symbol, bar.TimeStamp, bar.Open, bar.High, bar.Low, bar.Close, bar.Volume);
                ohlcv.RequestID = hInfo.RequestID;
                ohlcv.RecordIndex = idx++;
                ohlcv.RecordCount = bars.Count;
                ohlcv.Periodicity = hInfo.Periodicity;
                ohlcv.BarSize = hInfo.BarSize;
                            
                sendP.m_Buffer = ohlcv.Serialize();
                sendP.m_InDataSize = sendP.m_Buffer.Length;
                sendP.m_InOffset = 0;
                sendP.m_Object = null;
                sendP.m_Subscriber = pThis.m_subscriber;
                sendP.m_CallbackProc = delegate(object obj) { };
                NetworkLibrary.AsyncSendData(sendP);

            }
        }
    }
        
    
}
