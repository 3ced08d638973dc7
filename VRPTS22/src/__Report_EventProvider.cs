/*
 * Bridges COM connection-point events from a report object to .NET delegates. The constructor
 * stores the source as a connection point container, and the first PrintFooter or NewPage handler
 * added looks up the connection point for the __Report interface GUID. Each added handler gets its
 * own __Report_SinkHelper, advised with its own cookie. Removing a handler unadvises its sink, and
 * removing the last one releases the connection point so a later add starts over. Dispose or the
 * finalizer unadvises whatever sinks remain, and all of this bookkeeping is serialized by locking
 * on the instance.
 */
namespace VRPTS22 {
    using System;
    using System.Runtime.InteropServices;
    using System.Collections;

    internal sealed class __Report_EventProvider : __Report_Event, IDisposable {

        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One sink helper per added handler, in the order they were added; null until the first
        /// add and again after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not connected; the add methods test it to decide whether to call Init.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;

        private void Init() {
            Guid tempGuid = typeof(__Report).GUID;
            m_ConnectionPointContainer.FindConnectionPoint( ref tempGuid,out m_ConnectionPoint);
            m_aEventSinkHelpers = new ArrayList();    
       }

        public void add_PrintFooter ( __Report_PrintFooterEventHandler handler ) {
                lock(this) {
                    if (m_ConnectionPoint == null)
                       Init();

                    __Report_SinkHelper tempSinkHelper = new __Report_SinkHelper();
                    // Advise runs before the delegate is set and the sink is stored, so if Advise
                    // throws, nothing is added to the list.
                    m_ConnectionPoint.Advise( tempSinkHelper, out tempSinkHelper.m_dwCookie);
                    tempSinkHelper.m_PrintFooterDelegate = handler;
                    m_aEventSinkHelpers.Add(tempSinkHelper);
                }

        }


        public void remove_PrintFooter ( __Report_PrintFooterEventHandler handler ) {
                lock(this) {
                    // A null list means nothing was added yet or the last handler was already
                    // removed, so the loop is skipped.
                    int eventSinkCount = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                    for (int i=0; i < eventSinkCount; i++) {
                        __Report_SinkHelper tempSinkHelper = (__Report_SinkHelper) m_aEventSinkHelpers[i];
                        // Only the first sink whose delegate equals the handler is removed, so a
                        // handler added twice needs two removes.
                        if(tempSinkHelper.m_PrintFooterDelegate !=null && tempSinkHelper.m_PrintFooterDelegate.Equals( handler)) {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // eventSinkCount was read before RemoveAt, so 1 here means the list is
                            // now empty. For example, one handler added and then removed leaves a
                            // count of 0 and triggers the release.
                            if(eventSinkCount == 1) {
                                  Marshal.ReleaseComObject( m_ConnectionPoint);
                                  m_ConnectionPoint = null;
                                  m_aEventSinkHelpers = null;
                            }
                            // Leaving the loop right after RemoveAt keeps the stale count and
                            // shifted indexes from being used.
                            break;
                        }
                    }
                }
        }

        public void add_NewPage ( __Report_NewPageEventHandler handler ) {
                lock(this) {
                    if (m_ConnectionPoint == null)
                       Init();

                    __Report_SinkHelper tempSinkHelper = new __Report_SinkHelper();
                    m_ConnectionPoint.Advise( tempSinkHelper, out tempSinkHelper.m_dwCookie);
                    tempSinkHelper.m_NewPageDelegate = handler;
                    m_aEventSinkHelpers.Add(tempSinkHelper);
                }

        }


        public void remove_NewPage ( __Report_NewPageEventHandler handler ) {
                lock(this) {
                    int eventSinkCount = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                    for (int i=0; i < eventSinkCount; i++) {
                        __Report_SinkHelper tempSinkHelper = (__Report_SinkHelper) m_aEventSinkHelpers[i];
                        // Same scheme as remove_PrintFooter, but matching on the NewPage delegate.
                        if(tempSinkHelper.m_NewPageDelegate !=null && tempSinkHelper.m_NewPageDelegate.Equals( handler)) {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if(eventSinkCount == 1) {
                                  Marshal.ReleaseComObject( m_ConnectionPoint);
                                  m_ConnectionPoint = null;
                                  m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
        }
        /// <summary>
        /// The explicit interface events route subscriptions through the public add and remove
        /// methods above.
        /// </summary>
        event __Report_PrintFooterEventHandler __Report_Event.PrintFooter { add { add_PrintFooter(value); } remove { remove_PrintFooter(value); } }

        event __Report_NewPageEventHandler __Report_Event.NewPage { add { add_NewPage(value); } remove { remove_NewPage(value); } }

        public __Report_EventProvider(Object objSource ) {
            // The cast throws InvalidCastException when the source does not implement
            // UCOMIConnectionPointContainer.
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer) objSource;
        }

        public void Dispose() {
            Release();
            // Suppressing finalization keeps Release from running a second time on the finalizer
            // thread.
            System.GC.SuppressFinalize(this);
        }

        ~__Report_EventProvider() {
            Release();
        }

        /// <summary>
        /// Unadvises the sinks still advised and releases the connection point. It never throws,
        /// because it also runs on the finalizer thread.
        /// </summary>
        private void Release() {
                lock(this) {
                    try {
                        if (m_ConnectionPoint != null) {
                            // An exception from any Unadvise skips the remaining ones and the
                            // ReleaseComObject call, and is then swallowed.
                            foreach (__Report_SinkHelper tempSinkHelper in m_aEventSinkHelpers)
                                m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                        }
                    }
                    catch (Exception) {
                    }
                }
        }
    }
}
