// Stand-in for Infralution.Localization's CultureManager, which 016, 021 and 030 call to switch
// the UI language while the program runs. No registry serves the library. Setting
// ApplicationUICulture sets the UI culture of the thread (and the default for new threads),
// re-reads the localized Text of each managed control from its form's resources, and raises
// UICultureChanged on every CultureManager.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;

namespace Infralution.Localization
{
    public delegate void CultureChangedHandler(CultureInfo newCulture);

    public class CultureManager : Component
    {
        private static readonly List<CultureManager> s_managers = new List<CultureManager>();

        public CultureManager()
        {
            ExcludeProperties = new List<string>();
            lock (s_managers) s_managers.Add(this);
        }

        public CultureManager(IContainer container) : this()
        {
            if (container != null) container.Add(this);
        }

        /// <summary>Raised after the application UI culture changed, once the managed control is updated.</summary>
        public event CultureChangedHandler UICultureChanged;

        /// <summary>The form or user control whose localized texts are re-read.</summary>
        public Control ManagedControl { get; set; }

        /// <summary>Names of properties that are not re-read from the resources.</summary>
        public List<string> ExcludeProperties { get; private set; }

        public static CultureInfo ApplicationUICulture
        {
            get { return Thread.CurrentThread.CurrentUICulture; }
            set
            {
                if (value == null) throw new ArgumentNullException("value");
                if (value.Equals(Thread.CurrentThread.CurrentUICulture)) return;
                Thread.CurrentThread.CurrentUICulture = value;
                CultureInfo.DefaultThreadCurrentUICulture = value;
                CultureManager[] managers;
                lock (s_managers) managers = s_managers.ToArray();
                foreach (var m in managers) m.ChangeUICulture(value);
            }
        }

        protected override void Dispose(bool disposing)
        {
            lock (s_managers) s_managers.Remove(this);
            base.Dispose(disposing);
        }

        private void ChangeUICulture(CultureInfo culture)
        {
            var control = ManagedControl;
            if (control != null && !control.IsDisposed)
            {
                if (control.InvokeRequired)
                {
                    control.Invoke(new Action<CultureInfo>(ChangeUICulture), culture);
                    return;
                }
                if (!ExcludeProperties.Contains("Text")) ApplyTexts(control, culture);
            }
            UICultureChanged?.Invoke(culture);
        }

        /// <summary>Re-reads "$this.Text" and "name.Text" of the managed control and its children.</summary>
        private static void ApplyTexts(Control managed, CultureInfo culture)
        {
            var resources = new ComponentResourceManager(managed.GetType());
            string text;
            try { text = resources.GetString("$this.Text", culture); }
            catch (System.Resources.MissingManifestResourceException) { return; }
            if (text != null) managed.Text = text;
            var pending = new Stack<Control>();
            foreach (Control c in managed.Controls) pending.Push(c);
            while (pending.Count > 0)
            {
                var c = pending.Pop();
                if (!string.IsNullOrEmpty(c.Name))
                {
                    text = resources.GetString(c.Name + ".Text", culture);
                    if (text != null) c.Text = text;
                }
                // A nested user control has resources of its own: its own manager handles it.
                if (c is UserControl) continue;
                foreach (Control child in c.Controls) pending.Push(child);
            }
        }
    }
}
