// The machine's identity for the DCR cell's machine check: each IP-enabled network adapter as
// Caption#MACAddress#Description$, read through WMI where the browser allows its ActiveX object; empty where it does not.
function fillMachineIdentity(sFieldId) {
    var s = '';
    try {
        var oWmi = new ActiveXObject('WbemScripting.SWbemLocator').ConnectServer('.', 'root\\cimv2');
        var e = new Enumerator(oWmi.ExecQuery('SELECT Caption, MACAddress, Description FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True'));
        for (; !e.atEnd(); e.moveNext()) { s += e.item().Caption + '#' + e.item().MACAddress + '#' + e.item().Description + '$'; }
    } catch (ex) { s = ''; }
    document.getElementById(sFieldId).value = s;
}
