/*
 * Hosts a .NET Remoting TCP server channel for each port and lets the host code wait for a client
 * request, read its typed parameters and post a typed reply. initInstance creates or reuses a
 * Server for a port and returns its index in a shared static list, which getInstance looks up.
 * Request and response state lives in the static ServerData, so every Server instance sees the
 * same pending request. The host calls waitRequest, then requestType and the parameter readers,
 * then one set*Response method.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.Runtime.Serialization.Formatters;

namespace MetaTraderApi.Internal
{
  public class Server
  {
    private static readonly List<Server> Instances = new List<Server>();
    /// <summary>
    /// Makes sure the ServerMethods service types are registered only once per process, however
    /// many channels are opened; it is set only after registration succeeds.
    /// </summary>
    private static bool Registered = false;
    private readonly Logger Log = new Logger("Server");

    private readonly int Port;
    private readonly TcpServerChannel Channel;

    public static int initInstance(int port)
    {
      // A port of 0 selects the default port 55555.
      if (port == 0)
      {
        port = 55555;
      }
      int id;
      lock (Instances)
      {
        for (id = 0; id < Instances.Count; id++)
        {
          if (Instances[id].Port == port)
          {
            // If the channel for this port was unregistered (for example by close), a new Server
            // replaces the old one at the same index, so earlier ids stay valid.
            if (ChannelServices.GetChannel(Instances[id].Channel.ChannelName) == null)
            {
              Instances[id] = new Server(port);
            }
            return id;
          }
        }
        // Entries are never removed, so each id stays the list index of its port.
        Instances.Add(new Server(port));
        id = Instances.Count - 1;
      }
      return id;
    }

    public static Server getInstance(int id)
    {
      // An id that initInstance never returned makes the list indexer throw
      // ArgumentOutOfRangeException.
      return Instances[id];
    }

    public Server(int port)
    {
      Log.info("Registering new server channel on port '" + port + "'");
      Port = port;
      // The port is part of the channel name, so each port registers a distinct channel, and
      // rejectRemoteRequests limits connections to the local machine.
      var properties = new Hashtable
      {
        { "name", "MtApiChannel" + Port },
        { "port", Port },
        { "rejectRemoteRequests", true }
      };
      var formatterProvider = new BinaryServerFormatterSinkProvider { TypeFilterLevel = TypeFilterLevel.Low };
      Channel = new TcpServerChannel(properties, formatterProvider);
      ChannelServices.RegisterChannel(Channel, false);

      try
      {
        if (!Registered)
        {
          RemotingConfiguration.RegisterWellKnownServiceType(typeof(ServerMethods), "ServerMethods",
            WellKnownObjectMode.Singleton);
          RemotingConfiguration.ApplicationName = "MtApiServer";
          RemotingConfiguration.RegisterActivatedServiceType(typeof(ServerMethods));
          Registered = true;
        }
      }
      catch (Exception e)
      {
        // On failure the channel is unregistered so the port is not left bound, and Registered
        // stays false so a later call retries registration.
        ChannelServices.UnregisterChannel(Channel);
        throw e;
      }
    }

    public void close()
    {
      Log.info("Closing server channel");
      ChannelServices.UnregisterChannel(Channel);
    }

    public bool waitRequest()
    {
      Log.debug("Waiting for request");
      return ServerData.waitRequest();
    }

    public int requestType()
    {
      Log.debug("Getting request type");
      var type = ServerData.Request.Type;
      Log.debug("Request = " + type);
      return ((int)type);
    }

    public int intParam(int ind)
    {
      Log.debug("Integer parameter reading");
      // The parameter is unboxed by a direct cast, so a wrong index or a stored type other than
      // int throws.
      var param = (int)ServerData.Request.Parameters[ind];
      Log.debug("Param" + ind + " = " + param);
      return param;
    }

    public bool boolParam(int ind)
    {
      Log.debug("Boolean parameter reading");
      var param = (bool)ServerData.Request.Parameters[ind];
      Log.debug("Param" + ind + " = " + param);
      return param;
    }

    public double doubleParam(int ind)
    {
      Log.debug("Double parameter reading, ind = " + ind);
      var param = (double)ServerData.Request.Parameters[ind];
      Log.debug("Param" + ind + " = " + param);
      return param;
    }

    public string stringParam(int ind)
    {
      Log.debug("String parameter reading");
      var param = (string)ServerData.Request.Parameters[ind];
      Log.debug("Param" + ind + " = " + param);
      return param;
    }

    public void setResponse(object obj)
    {
      Log.debug("Setting response = " + obj.ToString());
      ServerData.setResponse(obj);
    }

    public void setVoidResponse()
    {
      // Void requests still get a non-null placeholder object as their reply.
      setResponse(new object());
    }

    public void setDatetimeResponse(int time)
    {
      setResponse(toNetTime(time));
    }

    public void setDatetimeArrayResponse(int[] time)
    {
      var responseTime = new DateTime[time.Length];
      for (var i = 0; i < time.Length; i++)
      {
        responseTime[i] = toNetTime(time[i]);
      }
      setResponse(responseTime);
    }

    public void setColorResponse(int color)
    {
      setResponse(toNetColor(color));
    }

    public void setQuoteResponse(double bid, double ask)
    {
      setResponse(new QuoteStruct { Bid = bid, Ask = ask });
    }

    /// <summary>
    /// Treats time as seconds since the Unix epoch at 10,000,000 ticks per second, using long math
    /// to avoid int overflow; for example, 86400 gives 1970-01-02 00:00:00.
    /// </summary>
    private DateTime toNetTime(int time)
    {
      var start = new DateTime(1970, 1, 1);
      return new DateTime(start.Ticks + (time * 10000000L));
    }

    private System.Drawing.Color toNetColor(int color)
    {
      // The int is read as 0xAARRGGBB, so 255 gives blue 255 with alpha 0.
      return System.Drawing.Color.FromArgb(color);
    }
  }
}
