namespace atsaudio {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Coclass-style interface: "new CAudioPlayer()" creates a CAudioPlayerClass. It joins the
    /// player's methods with its event.
    /// </summary>
    [CoClass(typeof(CAudioPlayerClass))]
    [GuidAttribute("ADE37F2E-B8EA-48AB-B358-64534267AE3E")]
    [ComImport()]
    public interface CAudioPlayer : IAudioPlayer, _IAudioPlayerEvents_Event {
    }
}
