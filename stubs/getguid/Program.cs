// Stand-in for getguid.exe, the registration helper program (a licence piece).
// It always refuses: it registers nothing and ends with exit code 1.
System.Console.Error.WriteLine("getguid: this device cannot be registered");
return 1;
