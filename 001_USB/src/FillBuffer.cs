using System.Windows.Forms;

/// <summary>
/// Has only an empty public constructor and no members.
/// </summary>
public class FillBuffer
{
    public FillBuffer()
    {

    }
}
