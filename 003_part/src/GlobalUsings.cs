// The gaps of this part whose twin is a class of App or Telsano under another name.
global using DataContainer = Connection;
global using DbFactory = DatabaseFactory;
global using VerifierBase = DatabaseProvider;
global using OperationResult = ResultCounter;
global using WindowLayoutStore = WindowLayoutSettings;
global using SettingsStore = IniFile;
global using ChangeTracker = ImeController;
global using DatabaseEditDialog = AppEditForm;
global using CandidateDialog = CandidateSelectionDialog;
global using PageLookup = AddressService;
global using SearchResult = AddressRecord;
