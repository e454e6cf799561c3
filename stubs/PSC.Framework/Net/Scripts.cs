// Stand-in for the maker's framework (PSC.Framework.Net, PSC.Framework.Net.Scripts): the network device
// interface and the command script's data classes (scripts, actions), written from the program's calls only.
// The script classes are plain XML-serializable data: the command script file is read with XmlSerializer.
using System;
using System.Xml.Serialization;
using PSC.Framework.Collections;

namespace PSC.Framework.Net
{
    /// <summary>A device on the network that a script talks to.</summary>
    public interface INetDevice
    {
        string Name { get; set; }
        string Address { get; set; }
    }
}

namespace PSC.Framework.Net.Scripts
{
    /// <summary>The service that carries out an action.</summary>
    public enum Service
    {
        Blank,
        Ping,
        Ftp,
        Telnet,
        Process
    }

    /// <summary>One step of a script.</summary>
    [Serializable]
    public class ActionEntity
    {
        public ActionEntity()
        {
            Request = string.Empty;
            Response = string.Empty;
        }

        /// <summary>The service that carries out the step.</summary>
        public Service Service { get; set; }

        /// <summary>The command sent to the service (units separated as the caller splits them).</summary>
        public string Request { get; set; }

        /// <summary>The answer awaited from the service.</summary>
        public string Response { get; set; }

        /// <summary>How often the step is tried again; a negative value means as often as allowed.</summary>
        public int Retry { get; set; }

        /// <summary>When true a failed step does not stop the script.</summary>
        public bool IgnoreException { get; set; }

        /// <summary>The key of the message shown while the step runs.</summary>
        public string Progress { get; set; }

        /// <summary>The identifier of the invoker method called after the step.</summary>
        public string Identifier { get; set; }

        public ActionEntity Clone() { return (ActionEntity)MemberwiseClone(); }
    }

    /// <summary>The steps of one script, in order.</summary>
    [Serializable]
    public class ActionCollection : GenericCollection<ActionEntity> { }

    /// <summary>One script (one operation of a device).</summary>
    [Serializable]
    public class ScriptEntity
    {
        private readonly ActionCollection _actionCollection = new ActionCollection();

        [XmlArrayItem(typeof(ActionEntity))]
        public ActionCollection ActionCollection { get { return _actionCollection; } }
    }

    /// <summary>The scripts of a device, indexed by operation number.</summary>
    [Serializable]
    public class ScriptCollection : GenericCollection<ScriptEntity> { }

    /// <summary>A script step failed.</summary>
    [Serializable]
    public class ScriptException : Exception
    {
        public ScriptException(ActionEntity action) : this(action, null) { }

        public ScriptException(ActionEntity action, Exception innerException)
            : base(string.Format("The script action failed: {0} {1}", action == null ? null : (object)action.Service, action == null ? null : action.Request), innerException) { }
    }

    /// <summary>Data of the event raised when a script step ran.</summary>
    public class ActionExecutionEventArgs : EventArgs
    {
        public ActionExecutionEventArgs(INetDevice device, ActionEntity action, Exception exception)
        {
            Device = device;
            Action = action;
            Exception = exception;
        }

        public INetDevice Device { get; private set; }
        public ActionEntity Action { get; private set; }
        public Exception Exception { get; private set; }
    }

    public delegate void ActionExecutionEventHandler(object sender, ActionExecutionEventArgs e);
}
