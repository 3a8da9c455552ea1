// Stand-in for sevSoft sevDTA (a COM component for payment data, not to be had): the IBAN check computes
// the length per country and the ISO 13616 check digits (mod 97); bank codes are looked up in a small
// data file, "blz.txt" beside this assembly or the file named by the appSetting "BlzFile"
// (lines "country;bank code;BIC;name").
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Numerics;

namespace sevSoft
{
    public class DTA
    {
        static readonly Dictionary<string, int> IbanLength = new Dictionary<string, int>
        {
            { "AT", 20 }, { "BE", 16 }, { "CH", 21 }, { "DE", 22 }, { "DK", 18 }, { "ES", 24 }, { "FR", 27 }, { "GB", 22 },
            { "IT", 27 }, { "LI", 21 }, { "LU", 20 }, { "NL", 18 }, { "PL", 28 }, { "CZ", 24 }, { "SE", 24 }, { "NO", 15 }
        };

        static Dictionary<string, BlzItem> banks;

        static Dictionary<string, BlzItem> Banks
        {
            get
            {
                if (banks == null)
                {
                    string file = ConfigurationManager.AppSettings["BlzFile"]
                                  ?? Path.Combine(Path.GetDirectoryName(typeof(DTA).Assembly.Location), "blz.txt");
                    banks = new Dictionary<string, BlzItem>();
                    foreach (string line in File.ReadAllLines(file).Where(l => l.Trim() != "" && !l.StartsWith("#")))
                    {
                        string[] f = line.Split(';');
                        banks[f[1]] = new BlzItem(f[1], f[2], f[3]);
                    }
                }
                return banks;
            }
        }

        public bool CheckIBAN(string iban)
        {
            string s = (iban ?? "").Replace(" ", "").ToUpperInvariant();
            int len;
            if (s.Length < 5 || !IbanLength.TryGetValue(s.Substring(0, 2), out len) || s.Length != len || !s.All(char.IsLetterOrDigit)) return false;
            string digits = string.Concat((s.Substring(4) + s.Substring(0, 4)).Select(c => char.IsDigit(c) ? c.ToString() : (c - 'A' + 10).ToString()));
            return BigInteger.Parse(digits) % 97 == 1;
        }

        public bool BlzExists(string blz) { return Banks.ContainsKey(blz); }

        public class BlzItem
        {
            internal BlzItem(string blz, string bic, string name) { Blz = blz; BIC = bic; Name = name; IsValid = true; }

            public BlzItem(string blz)
            {
                BlzItem b;
                Blz = blz;
                if (Banks.TryGetValue(blz, out b)) { BIC = b.BIC; Name = b.Name; IsValid = true; }
            }

            public string Blz { get; private set; }
            public string BIC { get; private set; }
            public string Name { get; private set; }
            public bool IsValid { get; private set; }
        }
    }
}
