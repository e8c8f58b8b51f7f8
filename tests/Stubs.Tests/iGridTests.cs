using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using Xunit;

namespace Stubs.Tests
{
    public class iGridTests
    {
        private static iGrid NewGrid(Form form)
        {
            var grid = new iGrid { Dock = DockStyle.Fill };
            form.Controls.Add(grid);
            grid.BeginUpdate();
            grid.Cols.Add("Name", "Name");
            iGCol check = grid.Cols.Add("Sel", "Selected", 60);
            check.CellStyle.Type = iGCellType.Check;
            foreach (var name in new[] { "Jib", "Code0", "A2" })
            {
                iGRow row = grid.Rows.Add();
                row.Cells["Name"].Value = name;
            }
            grid.EndUpdate();
            return grid;
        }

        [Fact]
        public void ShowsItsRowsAndCommitsAnEditWithAfterCommitEdit()
        {
            using (var form = new Form())
            {
                iGrid grid = NewGrid(form);
                var commits = new List<string>();
                grid.AfterCommitEdit += (s, e) => commits.Add(e.RowIndex + "," + e.ColIndex);
                form.Show();
                Application.DoEvents();

                var view = grid.Controls.OfType<DataGridView>().Single();
                Assert.Equal(3, view.RowCount);
                Assert.Equal("Code0", view.Rows[1].Cells[0].Value);
                Assert.Equal(false, view.Rows[1].Cells[1].Value);

                view.CurrentCell = view.Rows[2].Cells[0];
                view.BeginEdit(false);
                view.EditingControl.Text = "A3";
                view.EndEdit();
                Assert.Equal("A3", grid.Rows[2].Cells["Name"].Value);
                Assert.Equal(new[] { "2,0" }, commits);

                // A read-only cell refuses the edit.
                grid.Rows[0].Cells[0].ReadOnly = iGBool.True;
                view.CurrentCell = view.Rows[0].Cells[0];
                Assert.False(view.BeginEdit(false));
            }
        }

        [Fact]
        public void SortsByTheSortObjectAndMovesRows()
        {
            using (var form = new Form())
            {
                iGrid grid = NewGrid(form);
                form.Show();
                grid.SortObject.Add(grid.Cols["Name"].Key);
                grid.Sort();
                Assert.Equal(new[] { "A2", "Code0", "Jib" }, grid.Rows.Select(r => (string)r.Cells[0].Value));

                // Move(i + 2) takes a row one place down, Move(i - 1) one place up.
                grid.Rows[0].Move(2);
                Assert.Equal(new[] { "Code0", "A2", "Jib" }, grid.Rows.Select(r => (string)r.Cells[0].Value));
                grid.Rows[2].Move(1);
                Assert.Equal(new[] { "Code0", "Jib", "A2" }, grid.Rows.Select(r => (string)r.Cells[0].Value));
                Assert.Equal("Jib", grid.Controls.OfType<DataGridView>().Single().Rows[1].Cells[0].Value);
            }
        }
    }
}
