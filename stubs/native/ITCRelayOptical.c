/*
 * Stand-in for the device's relay/opto driver ITCRelayOptical.dll (built as libITCRelayOptical.so),
 * with the calls RelayOptical (002_Intermec/src/Device/IO/ITCRelayOptICFpublish.cs) declares.
 * There is no relay board here: the 16 relay outputs are kept in this library, and each opto input
 * reads back its relay output, as if relay n were wired to opto input n.
 *   ITCOptoOpen      opens the driver with all relays off; the refresh time (how often the device
 *                    polls its inputs) has no use here, as the inputs are read when asked.
 *   ITCOptoClose     closes the driver.
 *   ITCSetRelays     sets the relay outputs to the mask.
 *   ITCGetRelays     reads the relay outputs.
 *   ITCGetAllOpto    reads the opto inputs, and which of them changed since the previous read
 *                    (or since ITCOptoOpen).
 *   SetWindowHandle  names the window the device would post opto changes to; there is no message
 *                    queue to post to here, so the program reads changes through DoOptoEvent.
 * Every call but SetWindowHandle returns ITC_SUCCESS.
 */
#define ITC_SUCCESS 0x01910000u

static unsigned short relays = 0;
static unsigned short last_opto = 0;

unsigned int ITCOptoOpen(unsigned int iRefreshTime)
{
    (void)iRefreshTime;
    relays = 0;
    last_opto = 0;
    return ITC_SUCCESS;
}

unsigned int ITCOptoClose(void)
{
    return ITC_SUCCESS;
}

unsigned int ITCSetRelays(unsigned short iBitMask)
{
    relays = iBitMask;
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
    (void)pthWnd;
}
