namespace gpscar;

/// <summary>
/// Plain holder of string values: the setters store whatever they get, including null, and nothing
/// here checks or converts them.
/// </summary>
public class autozt_val
{
    private string m_val_name;

    private string m_val_set;

    private string m_val_ne;

    private string m_val_cs;

    private string m_val_bz;

    private string m_val_type;

    private string m_val_bh;

    public string val_bh
    {
        get
        {
            return m_val_bh;
        }
        set
        {
            m_val_bh = value;
        }
    }

    public string val_bz
    {
        get
        {
            return m_val_bz;
        }
        set
        {
            m_val_bz = value;
        }
    }

    public string val_type
    {
        get
        {
            return m_val_type;
        }
        set
        {
            m_val_type = value;
        }
    }

    public string val_name
    {
        get
        {
            return m_val_name;
        }
        set
        {
            m_val_name = value;
        }
    }

    public string val_set
    {
        get
        {
            return m_val_set;
        }
        set
        {
            m_val_set = value;
        }
    }

    public string val_ne
    {
        get
        {
            return m_val_ne;
        }
        set
        {
            m_val_ne = value;
        }
    }

    /// <summary>
    /// This property reads and writes m_val_cs.
    /// </summary>
    public string val_cs
    {
        get
        {
            return m_val_cs;
        }
        set
        {
            m_val_cs = value;
        }
    }
}
