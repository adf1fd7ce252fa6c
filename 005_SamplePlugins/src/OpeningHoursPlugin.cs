/*
 * Pauses and resumes screenshot monitoring around a configured daily window of open hours. On
 * initialisation it reads the window's start and end from settings as minutes after midnight, then
 * starts a 30-second Windows Forms timer. Configure lets the user edit and save the window, then
 * restarts the timer. Each tick works out the current minute of the day, calls StopMonitoring once
 * on entering the closed period and StartMonitoring once on leaving it, and uses m_closed to
 * remember which of these was called last. HandleEvent must run first, because Configure and every
 * tick use m_services.
 */
using System;
using TimeSnapperPluginAPI;

namespace SamplePlugins
{
    public class OpeningHoursPlugin : ITimeSnapperPlugin
    {
        private IServices m_services;
        /// <summary>
        /// Start of the open window in minutes after midnight, e.g. 480 for 08:00; m_openTo uses
        /// the same scale.
        /// </summary>
        private int m_openFrom;
        private int m_openTo;
        /// <summary>
        /// True while this plugin has monitoring stopped, so each tick calls Stop or Start only
        /// when the state actually changes.
        /// </summary>
        private bool m_closed;
        /// <summary>
        /// Created lazily and then reused, so repeated Configure calls restart the same timer
        /// instead of adding more Tick handlers.
        /// </summary>
        private System.Windows.Forms.Timer m_timer;

        private const string cOpenFrom = "OpeningHoursPlugin.OpenFrom";
        private const string cOpenTo = "OpeningHoursPlugin.OpenTo";

        #region ITimeSnapperPlugin Members

        bool ITimeSnapperPlugin.Configurable
        {
            get { return true; }
        }

        void ITimeSnapperPlugin.Configure()
        {
            OpeningHoursConfigurationForm form = new OpeningHoursConfigurationForm();
            form.OpenFrom = m_openFrom;
            form.OpenTo = m_openTo;

            if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                m_openFrom = form.OpenFrom;
                m_openTo = form.OpenTo;

                // Stored as decimal strings under the constant keys, so the int.Parse calls at the
                // next initialisation read them back.
                m_services.SettingsServices.SetPropertyValue(cOpenFrom, m_openFrom.ToString());
                m_services.SettingsServices.SetPropertyValue(cOpenTo, m_openTo.ToString());

                // If the two times are equal, StartTimer returns at once and the timer's state is
                // left as it was.
                StartTimer();
            }
        }

        string ITimeSnapperPlugin.Description
        {
            get { return "Defines the hours that TimeSnapper takes screenshots."; }
        }

        string ITimeSnapperPlugin.FriendlyName
        {
            get { return "Opening Hours"; }
        }

        object ITimeSnapperPlugin.HandleEvent(TimeSnapperEvent timeSnapperEvent, IServices services, EventArgs args)
        {
            switch (timeSnapperEvent)
            {
                case TimeSnapperEvent.PluginInitialised:
                    m_services = services;

                    // When a key is unset the defaults are "480" and "1080", that is 08:00 and
                    // 18:00; int.Parse throws if a stored value is not an integer.
                    m_openFrom = int.Parse(m_services.SettingsServices.GetPropertyValue(cOpenFrom, (8 * 60).ToString()));
                    m_openTo = int.Parse(m_services.SettingsServices.GetPropertyValue(cOpenTo, (18 * 60).ToString()));

                    StartTimer();
                    break;

                default:
                    return null;
            }
            return null;
        }

        private void StartTimer()
        {
            // Can't use a timer if the open times are equal.  That would mean it's open 24 hours.
            if (m_openFrom == m_openTo)
            {
                return;
            }

            if (m_timer == null)
            {
                m_timer = new System.Windows.Forms.Timer();

                m_timer.Interval = 30 * 1000; // 30 seconds.
                m_timer.Tick += new EventHandler(timer_Elapsed);
            }

            m_timer.Start();
        }

        private void timer_Elapsed(object sender, EventArgs e)
        {
            // Configure can set equal times after the timer already runs; StartTimer then returns
            // without stopping it, so this tick reopens monitoring if it was closed.
            if (m_openFrom == m_openTo)
            {
                // No need to keep checking if the opening hours are erroneous.
                if (m_closed)
                {
                    m_services.StartMonitoring();
                }
                m_closed = false;
                return;
            }

            DateTime now = DateTime.Now;
            // For example, 14:35 gives 14 * 60 + 35 = 875.
            int timeNow = now.Hour * 60 + now.Minute;

            // During what hours are we closed?
            bool isShutdown = false;

            // A daytime window is closed before its start or after its end, and both boundary
            // minutes count as open; with the defaults, 1081 (18:01) closes.
            if (m_openFrom <= m_openTo)
            {
                if (timeNow < m_openFrom || m_openTo < timeNow)
                {
                    isShutdown = true;
                }
            }
            else if (m_openTo < timeNow && timeNow < m_openFrom)
            {
                // An overnight window has its start after its end, e.g. from 1320 to 360, and is
                // closed only strictly between the two; at noon 360 < 720 < 1320, so monitoring
                // stops.
                isShutdown = true;
            }

            if (isShutdown)
            {
                if (!m_closed)
                {
                    m_services.Log("OpeningHoursPlugin: Closing down for today");

                    m_closed = true;
                    m_services.StopMonitoring();
                }
            }
            else if (m_closed)
            {
                m_closed = false;

                m_services.Log("OpeningHoursPlugin: We're open for business");
                m_services.StartMonitoring();
            }
        }

        TimeSnapperMenuItem[] ITimeSnapperPlugin.MenuItems()
        {
            return null;
        }

        Guid ITimeSnapperPlugin.PluginID
        {
            get 
            {
                return new Guid("AC5317F1-59B2-44EF-BD66-6C2B91836EA5");
            }
        }

        TimeSnapperEvent[] ITimeSnapperPlugin.SubscribesTo()
        {
            // PluginInitialised is the only event this plugin handles; it sets up the services and
            // the timer.
            return new TimeSnapperEvent[] {
                TimeSnapperEvent.PluginInitialised,
            };
        }

        #endregion
    }
}
