namespace cyraTia
{
    /// <summary>
    /// The source interface of the control's player events: the connection point calls these
    /// methods on every advised sink.
    /// </summary>
    public interface IetPlayEvents
    {
        void OnDone();
        void OnError();
        void OnLoaded();
        void OnLoop();
        void OnTimer();
        void OnWarning();
        void OnLog();
    }

    public delegate void IetPlayEvents_OnDoneEventHandler();
    public delegate void IetPlayEvents_OnErrorEventHandler();
    public delegate void IetPlayEvents_OnLoadedEventHandler();
    public delegate void IetPlayEvents_OnLoopEventHandler();
    public delegate void IetPlayEvents_OnTimerEventHandler();
    public delegate void IetPlayEvents_OnWarningEventHandler();
    public delegate void IetPlayEvents_OnLogEventHandler();
}
