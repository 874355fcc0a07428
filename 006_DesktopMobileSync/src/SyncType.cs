/*
 * Lists the sync targets. Mobile is its only member.
 */
namespace DesktopMobileSync
{
    public enum SyncType
    {
        Mobile
    }
}
