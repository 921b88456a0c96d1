// Stand-in for gpsdll.dll, the device registration library (a licence piece).
// It always refuses: it knows no serial or id for this device, so each call answers null,
// which matches no stored registration value.
namespace gpsdll;

public class Class_id
{
    public string get_sn(string s) => null;

    public string get_sn1(string s) => null;

    public string get_sn2(string s) => null;

    public string get_id(string s) => null;
}
