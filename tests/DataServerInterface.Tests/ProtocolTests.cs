/*
 * Sends parser structs from a Client to a Listener over loopback and checks that they arrive in
 * send order with their fields intact. In the accepted handler, each struct ID is registered with
 * its type and DataReceived is attached, and only then is StartReceiving called. Received structs
 * go into a blocking queue that Take drains with a time limit.
 */
using System;
using System.Collections.Concurrent;
using System.Net;
using JalvaDor.Sockets;
using M4.DataServer.Interface;
using M4.DataServer.Interface.ProtocolStructs;
using Xunit;

namespace DataServerInterface.Tests
{
    public class ProtocolTests
    {
        private static readonly TimeSpan Wait = TimeSpan.FromSeconds(10);

        /// <summary>
        /// Waits up to Wait for the next struct and fails if none arrives or if it is not of type
        /// T. Otherwise it returns the struct as T.
        /// </summary>
        private static T Take<T>(BlockingCollection<IParserStruct> received) where T : IParserStruct
        {
            IParserStruct structure;
            Assert.True(received.TryTake(out structure, Wait), "nothing received");
            return Assert.IsType<T>(structure);
        }

        [Fact]
        public void StructsArriveAsTheyWereSent()
        {
            BlockingCollection<IParserStruct> received = new BlockingCollection<IParserStruct>();
            using (Listener listener = new Listener())
            using (Client client = new Client())
            {
                listener.ClientAccepted += (sender, accepted) =>
                {
                    accepted.RegisterStructure(StructsIds.Authentication_Id, typeof(AuthenticationPS));
                    accepted.RegisterStructure(StructsIds.SubscribeSymbol_Id, typeof(SubscribeSymbolPS));
                    accepted.DataReceived += (c, structure) => received.Add(structure);
                    accepted.StartReceiving();
                };
                // Port 0 lets the listener pick a free port, which is read back through
                // listener.Port.
                listener.Start(IPAddress.Loopback, 0);
                client.Connect(IPAddress.Loopback, listener.Port);
                Assert.True(client.Connected);

                // The password is longer than the first buffer a frame is written into.
                string password = new string('p', 1000);
                bool sent = false;
                // The callback marks this send as done. The test checks it only after the struct
                // has been received.
                client.SendStruct(new AuthenticationPS { ValueCount = 2, Values = new[] { "user", password } }, () => sent = true);
                // A null callback means no completion notice is requested for this struct.
                client.SendStruct(new SubscribeSymbolPS { ClientId = "7", Symbol = "^EURUSD", Subscribe = true }, null);

                AuthenticationPS auth = Take<AuthenticationPS>(received);
                Assert.True(sent);
                Assert.Equal(2, auth.ValueCount);
                Assert.Equal(new[] { "user", password }, auth.Values);
                // The second struct is taken after the first, matching the order in which they
                // were sent.
                SubscribeSymbolPS subscribe = Take<SubscribeSymbolPS>(received);
                Assert.Equal("7", subscribe.ClientId);
                Assert.Equal("^EURUSD", subscribe.Symbol);
                Assert.True(subscribe.Subscribe);
            }
        }
    }
}
