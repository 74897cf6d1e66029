namespace VMMSHOW
{
    /// <summary>
    /// Field keys of a song's signal XML (&lt;Field Key="19"&gt; carries the song ID, as in Module1).
    /// </summary>
    public enum StateSongKeys
    {
        ID = 19
    }

    /// <summary>
    /// Player states in the shared position record; the values are QuamenoPositionChannel's
    /// StatePlay, StatePause and StateStop.
    /// </summary>
    public enum PositionStates
    {
        Play = QuamenoPositionChannel.StatePlay,
        Pause = QuamenoPositionChannel.StatePause,
        Clear = QuamenoPositionChannel.StateStop
    }
}
