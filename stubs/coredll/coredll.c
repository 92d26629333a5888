/* Stand-in for the phone's coredll.dll: the two soft input panel calls that Frontlator declares
   (SipShowIM and SipStatus). It reports the panel available and keeps the shown or hidden flag. */
#define SIP_STATUS_AVAILABLE 1

static int sip_shown;

void SipShowIM(int flag) { sip_shown = flag; }

int SipStatus(void) { return SIP_STATUS_AVAILABLE; }
