namespace DataLog;

/// <summary>
/// What the data-log window tells its parent: the event text, the batch it belongs to and a value.
/// </summary>
public class ChildFormEventArgs : System.EventArgs
{
    public string Text;
    public string batchName;
    public float value;

    public ChildFormEventArgs(string EvText, string batchName, float value)
    {
        Text = EvText;
        this.batchName = batchName;
        this.value = value;
    }
}
