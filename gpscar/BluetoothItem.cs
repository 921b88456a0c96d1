namespace gpscar;

/// <summary>
/// Holds a pair of strings with no validation. Null values are stored as given.
/// </summary>
public class BluetoothItem
{
    private string m_bt1name;

    private string m_bt1text;

    public string bt1name
    {
        get
        {
            return m_bt1name;
        }
        set
        {
            m_bt1name = value;
        }
    }

    public string bt1text
    {
        get
        {
            return m_bt1text;
        }
        set
        {
            m_bt1text = value;
        }
    }
}
