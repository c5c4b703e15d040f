/*
 * Declares the callback signatures for player events: five take no arguments, one carries a new
 * border colour, and two describe a mouse release with by-reference arguments. ComVisible false
 * keeps every one of them hidden from COM.
 */
namespace CDGPlayer {
    /// <summary>
    /// Each argument is ref and marked In and Out, so a handler reads the button, shift state and
    /// coordinates, and any value it assigns is passed back to the raiser.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CDG_ScreenMouseUpEventHandler([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short Button, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short Shift, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref float X, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref float Y);
    
    /// <summary>
    /// Takes no arguments, so the handler learns only that the event fired, as with the four
    /// playback signatures below.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CDG_DoubleClickEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CDG_FilePlayingStoppedEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CDG_FilePlayingPausedEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CDG_FilePlayingEndedEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CDG_FileLoadedEventHandler();
    
    /// <summary>
    /// NewColor is passed by value and marked In only, so a handler's change to it never reaches
    /// the raiser.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CDG_NewBorderColorEventHandler([System.Runtime.InteropServices.In] int NewColor);
    
    /// <summary>
    /// Same parameter list as the screen mouse-up delegate above but a distinct type, so one method
    /// can handle both events, yet neither delegate can be assigned to the other directly.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void __CDGProcessor_ScreenMouseUpEventHandler([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short Button, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short Shift, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref float X, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref float Y);
}
