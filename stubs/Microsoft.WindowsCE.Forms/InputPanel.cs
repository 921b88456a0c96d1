// Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the Windows CE soft keyboard.
// This host has a real keyboard: Enabled only remembers whether the panel was asked to show.
using System.ComponentModel;

namespace Microsoft.WindowsCE.Forms;

public class InputPanel : Component
{
    public InputPanel()
    {
    }

    public InputPanel(IContainer container)
    {
        container.Add(this);
    }

    public bool Enabled { get; set; }
}
