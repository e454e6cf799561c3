/*
 * Shows a chosen subset of a TabControl's pages by removing every page and re-adding the wanted
 * ones from a snapshot taken at construction. The snapshot is indexed by the ToInt value of
 * NameEditGridTypes, so the control's original page order must follow that enum. Both change
 * methods suspend layout and always resume it in finally, even if adding a page throws.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Midarel.SCS.Extensions;

namespace Midarel.SCS.Manager
{
    public class HiddenTabPageManager
    {
        private TabControl _tabControl;

        private TabPage[] _tabPages;

        public HiddenTabPageManager(TabControl target)
        {
            // The control must hold at least one page per NameEditGridTypes value so that the
            // index lookup in ChangeTabPage stays inside the snapshot.
            if (target.TabPages.Count < Enum.GetValues(typeof(NameEditGridTypes)).Length)
            {
                throw new ArgumentOutOfRangeException("タブページ数と種類が一致しない。");
            }

            _tabControl = target;
            // The pages are copied before any Clear, so removed pages stay reachable for re-adding
            // later.
            _tabPages = _tabControl.TabPages.Cast<TabPage>().ToArray();
        }

        public void ChangeTabPage(SystemTypes system)
        {
            try
            {
                _tabControl.SuspendLayout();
                
                // Mono's Clear throws when a page past the first is selected and holds the focus: focus the tab strip first.
                _tabControl.Focus();
                _tabControl.TabPages.Clear();

                NameEditGridTypes[] targets = null;
                // GM systems show Floor and Unit; every other system shows Floor, Tenant, Area and
                // Monthly, in that order.
                if (system == SystemTypes.GM)
                {
                    targets = new[]
                    {
                        NameEditGridTypes.Floor,
                        NameEditGridTypes.Unit, 
                    };
                }
                else
                {
                    targets = new[]
                    {
                        NameEditGridTypes.Floor,
                        NameEditGridTypes.Tenant, 
                        NameEditGridTypes.Area,
                        NameEditGridTypes.Monthly,
                    };
                }

                targets.Iterate(x =>
                {
                    _tabControl.TabPages.Add(_tabPages[x.ToInt()]);
                });
            }
            finally
            {
                _tabControl.ResumeLayout();
            }
        }
        public void ChangeTabPageAllVisible()
        {
            try
            {
                _tabControl.SuspendLayout();

                _tabControl.Focus();
                _tabControl.TabPages.Clear();
                // Restores every page in the order captured by the constructor.
                _tabPages.Iterate(x =>
                {
                    _tabControl.TabPages.Add(x);
                });
            }
            finally
            {
                _tabControl.ResumeLayout();
            }
        }
    }
}
