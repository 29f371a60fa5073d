// Stand-in for Google Analytics' ga.js (analytics can't be had here). It defines the calls the pages
// make, keeps each call in _gat.calls on the page, and sends nothing.
var _gat = {
    calls: [],
    _getTracker: function (account) {
        function record(name) {
            return function () { _gat.calls.push([name].concat(Array.prototype.slice.call(arguments))); };
        }
        return { _addTrans: record("_addTrans"), _addItem: record("_addItem"), _trackTrans: record("_trackTrans") };
    }
};
