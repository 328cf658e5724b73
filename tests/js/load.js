// Loads a client script of aspnet_client/custom into a context whose document holds the given
// elements, as a page's script tag would.
const fs = require('node:fs');
const path = require('node:path');
const vm = require('node:vm');

module.exports = function load(script, elements) {
  const context = { document: { getElementById: (id) => elements[id] } };
  vm.createContext(context);
  vm.runInContext(fs.readFileSync(path.join(__dirname, '../../aspnet_client/custom', script), 'utf8'), context);
  return context;
};
