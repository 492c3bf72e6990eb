/*
 * Stand-in for the device's relay/opto driver ITCRelayOptical.dll (built as libITCRelayOptical.so),
 * with the calls RelayOptical (002_Intermec/src/Device/IO/ITCRelayOptICFpublish.cs) declares.
 * There is no relay board here: the 16 relay outputs are kept in this library, and each opto input
 * reads back its relay output, as if relay n were wired to opto input n.
 *   ITCOptoOpen      opens the driver with all relays off; the refresh time (how often the device
 *                    polls its inputs) has no use here, as the inputs are read when asked.
 *   ITCOptoClose     closes the driver.
 *   ITCSetRelays     sets the relay outputs to the mask; when that changes them, and so the opto
 *                    inputs, it posts WM_OPTO_EVENT (0x411) to the window SetWindowHandle named.
 *   ITCGetRelays     reads the relay outputs.
 *   ITCGetAllOpto    reads the opto inputs, and which of them changed since the previous read
 *                    (or since ITCOptoOpen).
 *   SetWindowHandle  names the window opto changes are posted to: the handle of the MessageWindow
 *                    stand-in (stubs/Devices/WindowsCEForms.cs) is a function that takes the
 *                    message number. ITCOptoClose forgets it.
 * Every call but SetWindowHandle returns ITC_SUCCESS.
 */
#define ITC_SUCCESS 0x01910000u
#define WM_OPTO_EVENT 0x411

static unsigned short relays = 0;
static unsigned short last_opto = 0;
static void (*window)(int msg) = 0;

unsigned int ITCOptoOpen(unsigned int iRefreshTime)
{
    (void)iRefreshTime;
    relays = 0;
    last_opto = 0;
    return ITC_SUCCESS;
}

unsigned int ITCOptoClose(void)
{
    window = 0;
    return ITC_SUCCESS;
}

unsigned int ITCSetRelays(unsigned short iBitMask)
{
    int changed = iBitMask != relays;
    relays = iBitMask;
    if (changed && window)
        window(WM_OPTO_EVENT);
    return ITC_SUCCESS;
}

unsigned int ITCGetRelays(unsigned short *iBitMask)
{
    *iBitMask = relays;
    return ITC_SUCCESS;
}

unsigned int ITCGetAllOpto(unsigned short *iBitMask, unsigned short *iChangedMask)
{
    *iBitMask = relays;
    *iChangedMask = relays ^ last_opto;
    last_opto = relays;
    return ITC_SUCCESS;
}

void SetWindowHandle(void *pthWnd)
{
    window = (void (*)(int))pthWnd;
}
