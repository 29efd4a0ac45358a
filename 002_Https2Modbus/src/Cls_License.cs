/*
 * Holds license limits and identification strings as plain read/write properties, with no
 * validation or behaviour of its own.
 */
using System;
using System.IO;
using System.Net.Sockets;
using Microsoft.VisualBasic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.Win32;

class Cls_License
{
    private DateTime periodUse;
    private int modbusMax;
    private string cloudType;
    private int cloudSignalAdd;
    /// <summary>
    /// The two trial fields are the only ones with non-zero defaults, 60 and 3. The other fields
    /// keep their type defaults (DateTime.MinValue, 0 or null) until a caller sets them.
    /// </summary>
    private int trialTime = 60;
    private int trialDay = 3;

    /// <summary>
    /// These identification strings are only stored here; nothing in this class reads, compares or
    /// validates them.
    /// </summary>
    private string cpuid;
    private string mb;
    private string vol;
    private string mac1;
    private string mac2;
    private string mac3;
    private string file;

    public DateTime PeriodUse
    {
        get { return periodUse; }
        set { periodUse = value; }
    }

    public int ModbusMax
    {
        get { return modbusMax; }
        set { modbusMax = value; }
    }

    public string CloudType
    {
        get { return cloudType; }
        set { cloudType = value; }
    }

    public int CloudSignalAdd
    {
        get { return cloudSignalAdd; }
        set { cloudSignalAdd = value; }
    }

    public int TrialTime
    {
        get { return trialTime; }
        set { trialTime = value; }
    }

    public int TrialDay
    {
        get { return trialDay; }
        set { trialDay = value; }
    }

    public string Cpuid
    {
        get { return cpuid; }
        set { cpuid = value; }
    }

    public string Mb
    {
        get { return mb; }
        set { mb = value; }
    }

    public string Vol
    {
        get { return vol; }
        set { vol = value; }
    }

    public string Mac1
    {
        get { return mac1; }
        set { mac1 = value; }
    }

    public string Mac2
    {
        get { return mac2; }
        set { mac2 = value; }
    }

    public string Mac3
    {
        get { return mac3; }
        set { mac3 = value; }
    }

    public string File
    {
        get { return file; }
        set { file = value; }
    }
}
