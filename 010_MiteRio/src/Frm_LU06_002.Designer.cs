using System.Windows.Forms;
using MiteRio;

namespace MiteRio
{
    partial class FRM_LU06_002
    {
        private void InitChildCtrlAllowDrop(params Control[] PI_Container)
        {
            int Wk_I;
            for (Wk_I = 0; Wk_I <= PI_Container.Length - 1; Wk_I++)
            {
                foreach (Control Wk_C in PI_Container[Wk_I].Controls)
                {
                    if (Wk_C is Ctl_GcColorText)
                    {
                        if (((Ctl_GcColorText)Wk_C).SideButtons.Count > 0 && ((Ctl_GcColorText)Wk_C).SideButtons[0].Visible != GrapeCity.Win.Editors.ButtonVisibility.NotShown)
                        {
                            ((Ctl_GcColorText)Wk_C).DropDown.AllowDrop = true;
                        }
                    }
                    else if (Wk_C is Panel || Wk_C is GroupBox)
                    {
                        if (Wk_C.HasChildren)
                        {
                            this.InitChildCtrlAllowDrop(Wk_C);
                        }
                    }
                }
            }
        }
        private enum enmTab
        {
            General,
            Koumoku,
            Kihon,
            Meisai,
            Sonota,
            Insatu
        }
    }
}
