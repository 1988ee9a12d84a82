/*
 * Manages licences for a fixed list of modules whose codes and names arrive as parallel
 * comma-separated lists. It builds an RLMProxy over either a configured licence server or a local
 * Licences folder, and wraps each module in a ModuleLicence. Activation, revocation and evaluation
 * each run on their own thread: they query an activation web service, then call the proxy. They
 * record which products each token activated in the ACTIVATION_CODES system setting, and report
 * progress through the taskMessage, taskComplete and taskFailed events. Proxy credentials must be
 * set in the environment before the proxy is built, so the constructor and ReLoadLicences call
 * SetProxyServer first.
 */
using System;using System.Collections;using System.Collections.Generic;using System.ComponentModel;using System.Diagnostics;using System.IO;using System.Threading;using System.Net;using System.Text;using System.Text.RegularExpressions;using ObveTra;namespace ObveTra{internal partial class LicenceManager:IDisposable{static string[]moduleCodes_;
static string[] moduleNames_;
string version_;
string source_;
RLMProxy proxy_;
Dictionary<string,ModuleLicence> modules_;
string activationUrl_;
/// <summary>
/// These events fire on worker threads. Each raise method copies the handler to a local first, so a
/// subscriber that detaches between the null check and the call cannot cause a null invocation.
/// </summary>
internal event taskMessageHandler taskMessage;internal event taskCompleteHandler taskComplete;internal event taskFailedHandler taskFailed;protected void raise_taskMessage(string value0){taskMessageHandler handler=taskMessage;
if(handler!=null)handler(value0);
}protected void raise_taskComplete(string value0){taskCompleteHandler handler=taskComplete;
if(handler!=null)handler(value0);
}protected void raise_taskFailed(string value0){taskFailedHandler handler=taskFailed;
if(handler!=null)handler(value0);
}internal LicenceManager(string modulesString,string moduleNames,string version,string activationUrl){version_=version;proxy_=null;
modules_=null;
activationUrl_=activationUrl;
source_=Path.Combine(DBUtil.Util.CommonApplicationPath,"Licences");
if(!Directory.Exists(source_))Directory.CreateDirectory(source_);
SetProxyServer();
moduleCodes_=modulesString.Split(',');
moduleNames_=moduleNames.Split(',');
int moduleNamesLength=moduleNames_.Length;
if(moduleCodes_.Length!=moduleNamesLength)throw new Exception("Different number of Module Codes And Names");
LoadLicences();
}void SetProxyServer(){if(DBUtil.UserSettings.Settings["PROXY_ADDRESS"]!=""){string proxyServerAddressAndPort=DBUtil.UserSettings.Settings["PROXY_ADDRESS"]+":"+DBUtil.UserSettings.Settings["PROXY_PORT"];
string proxyServerUsernameAndPassword=DBUtil.UserSettings.Settings["PROXY_USERNAME"]+":"+DBUtil.UserSettings.Settings["PROXY_PASSWORD"];
RLMProxy.SetEnv("HTTP_PROXY",proxyServerAddressAndPort);
RLMProxy.SetEnv("HTTP_PROXY_CREDENTIALS",proxyServerUsernameAndPassword);
}}bool IsExcludedModule(string module){Regex matcher=new Regex("(^|,)"+module);
string value=DBUtil.UserSettings.Settings["LICENSE_SERVER_EXCLUDED_MODULES"];
return matcher.Match(value).Success;
}void LoadLicences(){if(modules_!=null)foreach(KeyValuePair<string,ModuleLicence>entry in modules_)if(entry.Value!=null)entry.Value.Dispose();
if(proxy_!=null)proxy_.Dispose();
// Server mode needs both the USE_LICENCE_SERVER flag and a non-empty LICENCE_SERVER. Otherwise the
// local Licences folder is the source.
byte topLevelRLMServerPresent=(UseLicenceServer&&DBUtil.SystemSettings.Settings["LICENCE_SERVER"]!="")?(byte)1:(byte)0;
string source=topLevelRLMServerPresent!=0?DBUtil.SystemSettings.Settings["LICENCE_SERVER"]:source_;
proxy_=new RLMProxy(source,topLevelRLMServerPresent!=0);
bool activateModules=proxy_.Status==0;
modules_=new Dictionary<string,ModuleLicence>();
// A module is activated only when the proxy status is 0. In server mode it must also not be on the
// exclusion list; in local mode the exclusion list is ignored.
for(int i=0;i<moduleCodes_.Length;++i)modules_[moduleCodes_[i]]=new ModuleLicence(moduleCodes_[i],moduleNames_[i],"Syratix_"+moduleCodes_[i],version_,(activateModules&&(!(topLevelRLMServerPresent!=0)||!IsExcludedModule(moduleCodes_[i]))),proxy_);
}List<ResponseLine>ParseResponse(string data){List<ResponseLine>responseLines=new List<ResponseLine>();
string[]lines=data.Split(new string[]{"\r\n"},StringSplitOptions.None);
if(lines.Length>=2&&lines[0]=="RESPONSE"&&lines[1].Substring(0,7)=="STATUS="){for(int l=1;l<lines.Length;++l){string[]lineAndValue=lines[l].Split(new string[1]{"="},2,StringSplitOptions.None);
int numberOfLine=lineAndValue.Length;
if(numberOfLine==1){var value0="";
var name=lineAndValue[0];
ResponseLine responseLine;
responseLine.Name=name;
responseLine.Value=value0;
responseLines.Add(responseLine);
}else if(numberOfLine==2){var value=lineAndValue[1];
var name=lineAndValue[0];
ResponseLine responseLine;
responseLine.Name=name;
responseLine.Value=value;
responseLines.Add(responseLine);
}}if(responseLines[0].Value=="OK")return responseLines;
else if(responseLines[0].Value.Substring(0,5)=="ERROR"&&responseLines[1].Name=="COMMENT")throw new ObveTraException(responseLines[0].Value+": "+responseLines[1].Value);
else throw new ObveTraException("Invalid reponse from DB activation code server");
}throw new ObveTraException(DBUtil.LocalisedText.Current["15151"]);
}List<ProductActivation>GetActivationCodes(string queryString){List<ProductActivation>activations=new List<ProductActivation>();
DBHTTPRequest.DataRequest request=(new DBHTTPRequest.RequestFactoryClass()).NewDataRequest(activationUrl_+"/activate4.php?"+queryString);
// This spins on Done without sleeping, which holds the calling worker thread until the request
// finishes.
while(!request.Done){}
if(request.Error!="")throw new ObveTraException(request.Error);
List<ResponseLine>responseLines=ParseResponse(request.Data);
// The last line must be END, and every line between STATUS and END must be MODULE. Splitting on
// '_' and ',' turns "Syratix_ABC,123" into product "ABC" and key "123", so a code or key that
// contains either character is rejected.
if(responseLines[responseLines.Count-1].Name=="END")for(int l=1;l<responseLines.Count-1;++l){char[]separator={'_',','};
string[]moduleNameAndKey=responseLines[l].Value.Split(separator);
if(responseLines[l].Name=="MODULE"&&moduleNameAndKey.Length==3&&moduleNameAndKey[0]=="Syratix"){activations.Add(new ProductActivation(moduleNameAndKey[1],moduleNameAndKey[2]));
}else throw new ObveTraException("Invalid module line");
}else throw new ObveTraException("Invalid reponse from DB activation code server");
return activations;
}void AddActivatedModule(string activationCode,string product){string existing=DBUtil.SystemSettings.Settings["ACTIVATION_CODES"];
if(existing=="")existing=activationCode+":"+product;
else{Regex regex=new Regex("(^|;)"+activationCode+":");
if(!regex.Match(existing).Success)existing=existing+";"+activationCode+":"+product;
else{regex=new Regex("(^|;)("+activationCode+":)([^;]*)(;|$)");
existing=regex.Replace(existing,"$1$2$3,"+product+"$4");
}}DBUtil.SystemSettings.Settings["ACTIVATION_CODES"]=existing;
DBUtil.SystemSettings.Settings.Save();
}bool IsActivatedModule(string activationCode,string product){Regex regex=new Regex(activationCode+":(\\w+,)*"+product+"(,|;|$)");
string existing=DBUtil.SystemSettings.Settings["ACTIVATION_CODES"];
return regex.Match(existing).Success;
}bool IsActivatedModule(string product){Regex regex=new Regex("(:|,)("+product+")(,|;|$)");
string existing=DBUtil.SystemSettings.Settings["ACTIVATION_CODES"];
return regex.Match(existing).Success;
}void RemoveActivatedModule(string product){string existing=DBUtil.SystemSettings.Settings["ACTIVATION_CODES"];
Regex regex;
regex=new Regex("(:|,)"+product+"(,|;|$)");
existing=regex.Replace(existing,"$1$2");
regex=new Regex(",(,|;|$)");
existing=regex.Replace(existing,"$1");
regex=new Regex(":,");
existing=regex.Replace(existing,":");
regex=new Regex("(^|;)(\\w+:)(;|$)");
existing=regex.Replace(existing,"$3");
regex=new Regex("^;");
existing=regex.Replace(existing,"");
DBUtil.SystemSettings.Settings["ACTIVATION_CODES"]=existing;
DBUtil.SystemSettings.Settings.Save();
}void DoActivate(object arguments){if(taskMessage!=null)taskMessage(DBUtil.LocalisedText.Current["14594"]);
if(taskMessage!=null)taskMessage("");
if(taskMessage!=null)taskMessage("");
try{int count=0;
string token=(string)((List<Object>)arguments)[0];
UserDetails userDetails=(UserDetails)((List<Object>)arguments)[1];
List<ProductActivation>productActivations=GetActivationCodes("token="+token+"&"+userDetails.QueryString()+"&version="+version_);
string errors="";
string prefix="";
// A product that is not in the configured modules throws a non-RLM exception. That exception
// reaches the outer catch and stops the remaining activations.
foreach(ProductActivation productActivation in productActivations)try{string moduleName=modules_[productActivation.product].ModuleName;
string message=string.Format("    {0,-15}\t",moduleName);
raise_taskMessage(message);
// An already activated product is revoked first. Errors -149 and -154 from the revoke are ignored,
// so the local record is still removed.
if(IsActivatedModule(productActivation.product)){try{raise_taskMessage(DBUtil.LocalisedText.Current["14595"]);
proxy_.Revoke(activationUrl_,source_,"Syratix_"+productActivation.product,productActivation.key);
}catch(RLMException ex)when(ex.ErrorCode==-149||ex.ErrorCode==-154){}
RemoveActivatedModule(productActivation.product);
}raise_taskMessage(DBUtil.LocalisedText.Current["14596"]);
// A product is recorded under the token only after the proxy activation succeeds, and count
// includes successes only.
proxy_.Activate(activationUrl_,source_,productActivation.key);
AddActivatedModule(token,productActivation.product);
++count;
raise_taskMessage("");
}catch(RLMException e){if(e.ErrorCode==-153){var error=DBUtil.LocalisedText.Current["14610"]+modules_[productActivation.product].ModuleName;
raise_taskMessage(error);
errors=errors+prefix+error;
prefix="\n";
Thread.Sleep(1000);
}else if(e.ErrorCode==-1005){var error=DBUtil.LocalisedText.Current["14608"]+productActivation.key+DBUtil.LocalisedText.Current["14609"];
raise_taskMessage(error);
errors=errors+prefix+error;
prefix="\n";
Thread.Sleep(1000);
}else throw;
}raise_taskMessage("");
raise_taskMessage("");
// With one error and two successes, the result is the error text, a newline, then 2 and the
// localised suffix. With no errors, the prefix is empty.
raise_taskComplete(errors+prefix+count+DBUtil.LocalisedText.Current["14597"]);
}catch(Exception e){if(taskMessage!=null)taskMessage("");
if(taskMessage!=null)taskMessage("");
string message=e.Message;
raise_taskFailed(message);
}}void DoRevoke(object arguments){if(taskMessage!=null)taskMessage(DBUtil.LocalisedText.Current["14598"]);
try{string token=(string)((List<Object>)arguments)[0];
List<ProductActivation>productActivations=GetActivationCodes("token="+token);
foreach(ProductActivation productActivation in productActivations)if(IsActivatedModule(token,productActivation.product)){try{raise_taskMessage(DBUtil.LocalisedText.Current["14599"]+modules_[productActivation.product].ModuleName);
proxy_.Revoke(activationUrl_,source_,"Syratix_"+productActivation.product,productActivation.key);
}catch(RLMException ex)when(ex.ErrorCode==-149||ex.ErrorCode==-154){}
RemoveActivatedModule(productActivation.product);
}raise_taskComplete(DBUtil.LocalisedText.Current["14600"]);
}catch(Exception e){string message=e.Message;
if(taskFailed!=null)taskFailed(message);
}}void DoEvaluate(object arguments){if(taskMessage!=null)taskMessage(DBUtil.LocalisedText.Current["14601"]);
try{UserDetails userDetails=(UserDetails)((List<Object>)arguments)[0];
DBHTTPRequest.DataRequest request=(new DBHTTPRequest.RequestFactoryClass()).NewDataRequest(activationUrl_+"/evaluate4.php?"+userDetails.QueryString()+"&version="+version_+"&hostid="+proxy_.HostId);
while(!request.Done){}
if(request.Error!="")throw new ObveTraException(request.Error);
List<ResponseLine>responseLines=ParseResponse(request.Data);
raise_taskComplete(DBUtil.LocalisedText.Current["14602"]+userDetails.Email+"\r\n"+DBUtil.LocalisedText.Current["14603"]);
}catch(Exception e){string message=e.Message;
if(taskFailed!=null)taskFailed(message);
}}void DoLoadLicences(){if(taskMessage!=null)taskMessage(DBUtil.LocalisedText.Current["14607"]);
try{LoadLicences();
raise_taskComplete("");
}catch(Exception e){string message=e.Message;
if(taskFailed!=null)taskFailed(message);
}}internal void ReLoadLicences(){SetProxyServer();
new System.Threading.Thread(DoLoadLicences).Start();
}internal bool UseLicenceServer{get{return DBUtil.SystemSettings.Settings["USE_LICENCE_SERVER"]=="Y";
}set{var value2=value!=false?"Y":"N";
DBUtil.SystemSettings.Settings["USE_LICENCE_SERVER"]=value2;
DBUtil.SystemSettings.Settings.Save();
}}internal string LicenceServer{get{return DBUtil.SystemSettings.Settings["LICENCE_SERVER"];
}set{DBUtil.SystemSettings.Settings["LICENCE_SERVER"]=value;
DBUtil.SystemSettings.Settings.Save();
}}internal List<ModuleLicence>Modules{get{return new List<ModuleLicence>(modules_.Values);
}}internal ModuleLicence this[string moduleCode]{get{if(!modules_.ContainsKey(moduleCode))throw new Exception("Module code "+moduleCode+" not found");
return modules_[moduleCode];
}}internal string HostId{get{return proxy_.HostId;
}}internal int Status{get{return proxy_.Status;
}}internal string StatusText{get{return proxy_.StatusText;
}}internal void AddFile(string path){FileInfo fileInfo=new FileInfo(path);
System.IO.File.Copy(path,Path.Combine(source_,fileInfo.Name));
}internal void Activate(string key,UserDetails userDetails){var args=new List<Object>{key,userDetails};
new System.Threading.Thread(DoActivate).Start(args);
}internal void Revoke(string key){var args=new List<Object>{key};
new System.Threading.Thread(DoRevoke).Start(args);
}internal void Evaluate(UserDetails userDetails){var args=new List<Object>{userDetails};
new System.Threading.Thread(DoEvaluate).Start(args);
}internal void Reset(){new System.Threading.Thread(DoReset).Start();
}protected virtual void Dispose(bool disposeManagedResources){if(disposeManagedResources){if(proxy_!=null){proxy_.Dispose();
proxy_=null;
}return;
}if(proxy_!=null){proxy_.Dispose();
proxy_=null;
}}public void Dispose(){Dispose(true);
GC.SuppressFinalize(this);
}}}
