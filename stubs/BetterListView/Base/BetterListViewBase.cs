// Stand-in for part of ComponentOwl.BetterListView (a commercial list control not to be had here).
// Visual Basic cannot declare an event whose delegate returns a value, yet the callers handle
// RequestEmbeddedControl with a Function that returns the editor. This base class declares that event;
// the rest of the control is in BetterListView.vb.
using System.Windows.Forms;

namespace ComponentOwl.BetterListView
{
    public delegate TResult BetterListViewRequestEmbeddedControlEventHandler<TArgs, TResult>(object sender, TArgs eventArgs);

    public class BetterListViewBase<TArgs, TResult> : ListView
    {
        public event BetterListViewRequestEmbeddedControlEventHandler<TArgs, TResult> RequestEmbeddedControl;

        // Returns the first handler's editor that is not Nothing, or the default when no handler gives one.
        protected virtual TResult OnRequestEmbeddedControl(TArgs eventArgs)
        {
            var handlers = RequestEmbeddedControl;
            if (handlers == null) return default(TResult);
            foreach (BetterListViewRequestEmbeddedControlEventHandler<TArgs, TResult> h in handlers.GetInvocationList())
            {
                TResult result = h(this, eventArgs);
                if (result != null) return result;
            }
            return default(TResult);
        }
    }
}
