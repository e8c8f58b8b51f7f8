// Stand-in for ScottPlot.FormsPlot, the ScottPlot 4 WinForms plot control, which no registry serves
// (only ScottPlot 5 is). Part 009 declares two of these and calls none of their members: a plain
// control.
using System.Windows.Forms;

namespace ScottPlot
{
    public class FormsPlot : UserControl { }
}
