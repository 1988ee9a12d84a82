#define VersionText

using System.ComponentModel.Composition;
using System.Security.Cryptography;

using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Eex.Meteo.Climat;
using RT2012.Prepro_RT;
using RT2012.PostPro_RT;
using RT2012.Extensions;
using Microsoft.CSharp;
using System.Security.Policy;

namespace RT2012
{
}
