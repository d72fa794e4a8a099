/*
 * Defines two edit modes, General and Admin; General is value 0 and therefore the enum's default.
 */
using System.Windows.Forms;

using System.Xml.Serialization;
using Telsano;
using Telsano.Data;

namespace SolvaZo
{
    public enum AppEditMode
    {
        General,
        Admin
    }
}
