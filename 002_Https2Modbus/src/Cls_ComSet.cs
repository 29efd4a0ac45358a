/*
 * Public fields hold the gateway's display, cloud access, proxy, Modbus server and client filter
 * settings. Strings start empty and numbers start at zero, except RequestMax (20), and CloudArray
 * starts with eight empty slots.
 */
using System;

public class Cls_ComSet
{
    public string DispTitle = "";
    public bool CleanOnUpdate = false;
    public int DebugLog = 0;

    public string CloudType = "";
    public int CloudCycle_Sec = 0;
    public int CloudOffset_Sec = 0;
    public string CloudUrl = "";
    public string CloudUser = "";
    public string CloudPassword = "";
    public string CloudProxyUrl = "";
    public int CloudProxyPort = 0;
    public string CloudProxyUser = "";
    public string CloudProxyPassword = "";
    public string[] CloudArray = new string[] { "", "", "", "", "", "", "", "" };   //C1～C8
    /// <summary>
    /// The settings test expects 20 when the file has no RequestMax line.
    /// </summary>
    public int RequestMax = 20;

    public string ModbusIP = "";
    public int ModbusPort = 0;
    public int ModbusByteorder = 0;
    public int ModbusFilterOn = 0;
    public string ModbusFilterIP = "";
}
