// Stand-in: the line ActiveX control (one TAPI line) with its Windows Forms wrapper. The real one is
// not in the project and cannot run here: there is no COM and no TAPI. It simulates lines and calls,
// and its far-end methods (FarEndCalls, FarEndAnswers, FarEndHangsUp) play the other party for tests
// and tries; the controls never call them. Its events pass through cyraTia's event provider.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxetTT37
{
    public class IetLineEvents_OnOfferingEvent { public int callHandle; }
    public class IetLineEvents_OnConnectedEvent { public int callHandle; }
    public class IetLineEvents_OnConnectedIDEvent { public int callHandle; }
    public class IetLineEvents_OnCallEndEvent { public int callHandle; }

    /// <summary>A simulated line of the machine.</summary>
    public class SimulatedLine
    {
        public string Name { get; set; }
        /// <summary>The name of the line's service provider.</summary>
        public string TAPITSP { get; set; } = "Simulated service provider";
        public int AddressCapabilitiesCallFeatures { get; set; }
    }

    /// <summary>The names of the lines, by device ID.</summary>
    public class LineNames
    {
        public string ControlDefault(int index)
        {
            return AxetLine.Lines[index].Name;
        }
    }

    public class AxetLine : Control, ISupportInitialize
    {
        /// <summary>The machine's lines, shared by every instance.</summary>
        public static readonly List<SimulatedLine> Lines = new List<SimulatedLine>
        {
            new SimulatedLine { Name = "Simulated line 1" },
            new SimulatedLine { Name = "Simulated line 2" },
        };

        private const int NoSuchLine = 1, LineNotOpen = 2;
        private const int Outbound = 1, Inbound = 4;

        private class Call
        {
            public int Origin;
            public string Number;
            public bool Connected, Ended;
        }

        private readonly ConnectionPoint point = new ConnectionPoint();
        // A call's handle is its place in this list plus one.
        private readonly List<Call> calls = new List<Call>();
        private int deviceID;
        private bool deviceActive;

        public event EventHandler<IetLineEvents_OnOfferingEvent> OnOffering;
        public event EventHandler<IetLineEvents_OnConnectedEvent> OnConnected;
        public event EventHandler<IetLineEvents_OnConnectedIDEvent> OnConnectedID;
        public event EventHandler<IetLineEvents_OnCallEndEvent> OnCallEnd;

        public AxetLine()
        {
            var provider = new cyraTia.IetLineEvents_EventProvider(point);
            provider.add_OnOffering(h => OnOffering?.Invoke(this, new IetLineEvents_OnOfferingEvent { callHandle = h }));
            provider.add_OnConnected(h => OnConnected?.Invoke(this, new IetLineEvents_OnConnectedEvent { callHandle = h }));
            provider.add_OnConnectedID(h => OnConnectedID?.Invoke(this, new IetLineEvents_OnConnectedIDEvent { callHandle = h }));
            provider.add_OnCallEnd(h => OnCallEnd?.Invoke(this, new IetLineEvents_OnCallEndEvent { callHandle = h }));
        }

        public AxHost.State OcxState { get; set; }

        public void BeginInit() { }

        public void EndInit() { }

        public int ErrorNumber { get; private set; }

        public string ErrorText { get; private set; } = "";

        private SimulatedLine Line
        {
            get { return deviceID >= 0 && deviceID < Lines.Count ? Lines[deviceID] : null; }
        }

        public int DeviceID
        {
            get { return deviceID; }
            set
            {
                deviceID = value;
                SetError(Line == null ? NoSuchLine : 0, Line == null ? "Line " + value + " does not exist" : "");
            }
        }

        public int DeviceCount
        {
            get { return Lines.Count; }
        }

        public LineNames DeviceList
        {
            get { return new LineNames(); }
        }

        public string DeviceName
        {
            get { return Line == null ? "" : Line.Name; }
        }

        public bool DeviceActive
        {
            get { return deviceActive; }
            set
            {
                // Selecting the line again sets its error, or clears it when the line exists.
                DeviceID = deviceID;
                deviceActive = value && Line != null;
            }
        }

        public bool PrivilegeMonitor { get; set; }

        public bool PrivilegeOwner { get; set; }

        public bool PrivilegeNone
        {
            get { return !PrivilegeMonitor && !PrivilegeOwner; }
        }

        public string TAPITSP
        {
            get { return Line == null ? "" : Line.TAPITSP; }
        }

        public int AddressCapabilitiesCallFeatures
        {
            get { return Line == null ? 0 : Line.AddressCapabilitiesCallFeatures; }
        }

        /// <summary>The control's licensed edition: none here, and there is no way to set one.</summary>
        public string AboutLevel
        {
            get { return ""; }
        }

        public int CallHandle { get; set; }

        private Call Current
        {
            get { return CallHandle >= 1 && CallHandle <= calls.Count ? calls[CallHandle - 1] : null; }
        }

        public bool CallActive
        {
            get { return Current != null && Current.Connected && !Current.Ended; }
        }

        public string CallCallerIDNumber
        {
            get { return Current != null && Current.Origin == Inbound ? Current.Number : ""; }
        }

        public string CallConnectedIDNumber
        {
            get { return Current != null && Current.Connected ? Current.Number : ""; }
        }

        public int CallOrigin
        {
            get { return Current == null ? 0 : Current.Origin; }
        }

        public string CallPhoneNumber { get; set; }

        public bool CallMonitorSilenceActive { get; set; }

        public int CallMonitorSilenceDuration { get; set; }

        public bool CallMonitorDigitsActive { get; set; }

        public bool CallDial()
        {
            if (!deviceActive)
            {
                SetError(LineNotOpen, "The line is not open");
                return false;
            }
            CallHandle = NewCall(Outbound, CallPhoneNumber);
            return true;
        }

        public bool CallHangup()
        {
            if (Current == null || Current.Ended)
            {
                return false;
            }
            FarEndHangsUp(CallHandle);
            return true;
        }

        /// <summary>The far end calls this line from a number; returns the new call's handle.</summary>
        public int FarEndCalls(string number)
        {
            int handle = NewCall(Inbound, number);
            Fire(handle, sink => sink.OnOffering(handle));
            return handle;
        }

        /// <summary>The far end answers call callHandle, or takes it up when it called.</summary>
        public void FarEndAnswers(int callHandle)
        {
            calls[callHandle - 1].Connected = true;
            Fire(callHandle, sink => sink.OnConnected(callHandle));
            Fire(callHandle, sink => sink.OnConnectedID(callHandle));
        }

        /// <summary>The far end hangs up call callHandle; CallHangup ends the current call this way too.</summary>
        public void FarEndHangsUp(int callHandle)
        {
            calls[callHandle - 1].Ended = true;
            Fire(callHandle, sink => sink.OnCallEnd(callHandle));
        }

        private int NewCall(int origin, string number)
        {
            calls.Add(new Call { Origin = origin, Number = number });
            return calls.Count;
        }

        private void SetError(int number, string text)
        {
            ErrorNumber = number;
            ErrorText = text;
        }

        // Events reach the wrapper only as the control's connection point calls its sinks. The
        // event's call is made current first, as the controls read it from the current call.
        private void Fire(int callHandle, Action<cyraTia.IetLineEvents> call)
        {
            CallHandle = callHandle;
            foreach (cyraTia.IetLineEvents sink in point.Sinks)
            {
                call(sink);
            }
        }
    }
}
